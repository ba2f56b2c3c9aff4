using JalriMex;

namespace SagCalcOneInstalation
{
    /// <summary>
    /// Holds one installation's engine input (CalcParamsOrig), the chosen conductor's name and
    /// the engine that runs it. The caller fills CalcParamsOrig and passes it to
    /// controller.performCalc.
    /// </summary>
    public class SagCalcHelper
    {
        public DORVINEXSagCalc CalcParamsOrig;
        public string condctrName;
        public DORVINEXSagCalcController controller;

        public SagCalcHelper()
        {
            CalcParamsOrig = new DORVINEXSagCalc();
            controller = new DORVINEXSagCalcController();
        }
    }
}
