/*
 * Runs a conductor sag-tension calculation end to end. performCalc loads one conductor's
 * properties from a data row and copies them into a CalcHaHbH calculator and into the model. It
 * then sets up five weather-based sagging criteria, settles the installation state, and calls the
 * perform methods in a fixed order, each writing its results back into the DORVINEXSagCalc model.
 * The calculator's sub-calculators are shared and reused, so every step reseeds er, the
 * before-loading strains, effective weight, TC and MaxIteration before calling its Do method.
 * copycalcToModel moves each result into a model entry and raises the run's maximum strain,
 * tension and sag. The perform methods read the model, calculator and criteria fields that
 * performCalc sets, so performCalc must run first; performCalc_orig follows the same flow but
 * reads the row through a database query and skips the stringing chart.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlServerCe;
using System.IO;
using System.Linq;
namespace JalriMex
{
    /// <summary>
    /// Per-run state lives in instance fields that each performCalc call overwrites, so two runs on
    /// one instance at the same time would share the same calculator, model and criteria. Only
    /// condtrDataRow is consulted by the next run to decide whether the conductor row must be read
    /// again.
    /// </summary>
    public class DORVINEXSagCalcController
    {
        /// <summary>
        /// The model passed to the latest performCalc call. Inputs are read from it, and every
        /// result, including the conductor properties taken from the data row, is written back into
        /// this same object, which performCalc then returns.
        /// </summary>
        private DORVINEXSagCalc myModel;
        /// <summary>
        /// Calculator created afresh by each performCalc run and bound to that run's log writer.
        /// Its sub-calculators (installation, sag at temperature, knee point, wind and ice,
        /// temperature at max sag, year creep) keep their fields between calls, which is why every
        /// step below reassigns its inputs before solving.
        /// </summary>
        private CalcHaHbH mySagCalculation;
        /// <summary>
        /// SQL CE connection built in the constructor from the settings string. Only the
        /// query-based readers use it; SqlCeDataAdapter.Fill opens a closed connection and closes
        /// it again, so nothing here opens it explicitly.
        /// </summary>
        private SqlCeConnection coductorDB;
        /// <summary>
        /// Log writer for one run, opened in append mode by performCalc and handed to the
        /// calculator. performCalc closes it in its finally block; performCalc_orig closes it
        /// before each return.
        /// </summary>
        private StreamWriter LoggerWriter;
        /// <summary>
        /// Full path of the current run's log file: the output directory, a directory separator, a
        /// timestamp and the .log extension.
        /// </summary>
        private string LogFileOutFullPath;
        private string xmlFileOutFullPath;
        /// <summary>
        /// The five weather criteria below are built by performCalc. The after-load, stringing
        /// chart and creep steps reuse them to compute the effective weight of the fixed rows they
        /// append after each temperature sweep, so those steps fail while these fields are still
        /// null.
        /// </summary>
        private CalcHaHbH.AutoSagginCriteria installAutoSagCr;
        private CalcHaHbH.AutoSagginCriteria LowTempAutoSagCr;
        private CalcHaHbH.AutoSagginCriteria HighTempAutoSagCr;
        private CalcHaHbH.AutoSagginCriteria GustAutoSagCr;
        private CalcHaHbH.AutoSagginCriteria IceAutoSagCr;
        /// <summary>
        /// Conductor row cached between runs. performCalc reloads it only when it is null or when
        /// its ConcantenatedConductorName differs, ignoring case, from the model's conductor name;
        /// the query readers also replace it.
        /// </summary>
        private DataRow condtrDataRow;

        
        /// <summary>
        /// Turns a target total tension, given as a fraction of RTS, into the horizontal tension H
        /// for the install span and the given weight per unit length. The target is PcentOfRTSIn
        /// times RTSUltimateTension, e.g. 0.25 × 20000 = 5000 lb. A level span (Sincline 0) is
        /// solved by Newton's method and an inclined one by bisection. Both stop after more than
        /// 100 passes and then return the target total tension itself rather than an H, so callers
        /// cannot tell a capped result from a solved one.
        /// </summary>
        public double convertTtlTesnToHrzn(double PcentOfRTSIn, double effetiveWeightIn)
        {
            double targetTotalTension, horizHaveTemp, horizHbveTemp, functValue;
            double targetConvergence = 0;
            int loopcounter;
            targetTotalTension = PcentOfRTSIn * mySagCalculation.theConductor.RTSUltimateTension;
            // The level-span solver starts from this guess, which is taken before the guard below
            // and so keeps the unadjusted target even when the guard raises it.
            horizHaveTemp = targetTotalTension;
            // Guards against a target too small for the span. If T² is below (w·S)²/2, the target
            // is raised to the square root of 10 plus that amount. With w = 1 and S = 1000,
            // (w·S)²/2 = 500000, so any T under about 707.1 becomes √500010 ≈ 707.11.
            functValue = Math.Pow(targetTotalTension, 2) - (Math.Pow((effetiveWeightIn * myModel.InstallCondition.Sspan), 2) / 2);
            if (functValue < 0)
            {
                functValue = 10 + (Math.Pow((effetiveWeightIn * myModel.InstallCondition.Sspan), 2) / 2);
                targetTotalTension = Math.Sqrt(functValue);
            }
            // A level span uses the plain catenary; any nonzero Sincline, positive or negative,
            // takes the bisection branch below.
            if (myModel.InstallCondition.Sincline == 0)
            {
                /*using conventional complex number algorighem*/
                double Hprevious;
                Hprevious = 0;
                loopcounter = 0;
                // Newton iteration on f(H) = H·cosh(x) − T with x = w·S/(2H), the catenary tension
                // at a level support, using f'(H) = cosh(x) − x·sinh(x). Trace with w = 1, S =
                // 1000, T = 5000: x = 0.1, f ≈ 25.02, f' ≈ 0.99499, so H moves to about 4974.85,
                // where H·cosh(x) is within about 0.001 of 5000. The corrections then shrink
                // quickly until a change under 0.0001 ends the loop.
                while (Math.Abs(horizHaveTemp - Hprevious) > 0.0001)
                {
                    // Pass cap: once more than 100 passes have run, the method returns the target
                    // total tension (possibly raised by the guard above), not an H.
                    if (loopcounter++ > 100)
                        return targetTotalTension;
                    Hprevious = horizHaveTemp;
                    // x is recomputed from the current H on every pass; H must stay nonzero for
                    // this division.
                    functValue = effetiveWeightIn * myModel.InstallCondition.Sspan / (2 * horizHaveTemp);
                    double horizHgvTemp1 = horizHaveTemp * Math.Cosh(functValue) - targetTotalTension;
                    double horizHgvTemp2 = Math.Cosh(functValue) - functValue * Math.Sinh(functValue);
                    // When the derivative is exactly zero, no Newton step can be taken. H is
                    // returned if it already satisfies f within 0.0001; otherwise it is nudged up
                    // by 1 and the loop retries from there.
                    if (horizHgvTemp2 != 0)
                        horizHaveTemp -= horizHgvTemp1 / horizHgvTemp2;
                    else
                    {
                        if (Math.Abs(horizHgvTemp1) < 0.0001)
                            return horizHaveTemp;
                        horizHaveTemp++;
                    }
                } //while loop
            }
            else
            { /*using Mathmatica derived algorithem*/
                // Bisection between a = target total tension and b = 100, with c as their
                // midpoint. The residual adds an arsinh shift for the height difference Sincline
                // to the catenary argument, so each of a, b and c is scored as a support tension
                // minus the target.
                horizHaveTemp = targetTotalTension;
                horizHbveTemp = 100;
                targetConvergence = (horizHaveTemp + horizHbveTemp) / 2;
                // w·S is the same on every pass, so it is computed once; the per-point argument is
                // fA/(2H).
                double fA = effetiveWeightIn * myModel.InstallCondition.Sspan;

                double eca, ecb, ecc;
                double funFA, funFB, funFC;
                int itcnt = 0;
                do
                {
                    eca = fA / (2.0 * horizHaveTemp);
                    ecb = fA / (2.0 * horizHbveTemp);
                    ecc = fA / (2.0 * targetConvergence);
                    funFA = horizHaveTemp * Math.Cosh(eca + CalcHaHbH.arsinh((0.5 * myModel.InstallCondition.Sincline) / ((horizHaveTemp / effetiveWeightIn) * Math.Sinh(eca)))) - targetTotalTension;
                    funFB = horizHbveTemp * Math.Cosh(ecb + CalcHaHbH.arsinh((0.5 * myModel.InstallCondition.Sincline) / ((horizHbveTemp / effetiveWeightIn) * Math.Sinh(ecb)))) - targetTotalTension;
                    funFC = targetConvergence * Math.Cosh(ecc + CalcHaHbH.arsinh((0.5 * myModel.InstallCondition.Sincline) / ((targetConvergence / effetiveWeightIn) * Math.Sinh(ecc)))) - targetTotalTension;
                    // Opposite signs at a and b: the half whose ends still differ in sign is kept.
                    // a moves to c when f(b) and f(c) differ; otherwise b moves to c.
                    if (Math.Sign(funFB) * Math.Sign(funFA) < 0)
                    {
                        if (Math.Sign(funFB) * Math.Sign(funFC) < 0)
                            horizHaveTemp = targetConvergence;
                        else
                            horizHbveTemp = targetConvergence;
                    }
                    else if (Math.Sign(funFB) * Math.Sign(funFA) > 0)
                    {
                        if (Math.Sign(funFA) * Math.Sign(funFC) < 0)
                        {
                            horizHbveTemp = targetConvergence;
                        }
                        else
                        {
                            horizHbveTemp = targetConvergence;
                        }
                    }
                    else // special case
                    {
                        // A zero product means one end already hits the target. If f(a) is 0 the
                        // search returns a; otherwise f(b) is 0, b is copied into a, and that
                        // value is returned.
                        if (Math.Sign(funFA) == 0)
                        {
                            break;
                        }
                        else
                        {
                            horizHaveTemp = horizHbveTemp;
                            break;
                        }
                    }
                    // Same pass cap as the level case: more than 100 passes return the target
                    // total tension.
                    if (itcnt++ > 100)
                        return targetTotalTension;
                    // The loop test below uses f(a) from the start of this pass, so the search
                    // ends once a satisfies the target within 0.0001, even though the bracket was
                    // just narrowed.
                    targetConvergence = (horizHaveTemp + horizHbveTemp) / 2;
                } while (Math.Abs(funFA) > 0.0001);
            }
            // Normal exit: the result is whichever estimate the solver last held in horizHaveTemp.
            return horizHaveTemp;
        }
        DataTable condtrDataTbl = new DataTable();
        /// <summary>
        /// Builds the database connection from the application settings string. Nothing is opened
        /// here, and no conductor is loaded until performCalc runs.
        /// </summary>
        public DORVINEXSagCalcController()
        {
            this.coductorDB = new SqlCeConnection(JalriMex.Properties.Settings.Default.SagConductorCEDBConnectionString);
        }
        /// <summary>
        /// Knee-point step after installation, run only when its model entry exists with Iteration
        /// above zero. It starts from the installation calc's after-loading strains and er, the
        /// bare unit weight, and the H stored on the model's InitialInstallation. For that reason
        /// performCalc calls it only after the installation result has been copied into the model.
        /// </summary>
        public void performKneePointAftInstallConditionCalc()
        {
            if (myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation != null && myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.Iteration > 0)
            {
                mySagCalculation.theKneePointCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theKneePointCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theKneePointCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                // This preset weight survives only if the knee calc fails to converge. On success,
                // copycalcToModel overwrites it with the calc's own effectiveWeightForCalc.
                myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.effectiveWeight.Value = mySagCalculation.theKneePointCalc.effectiveWeightForCalc;
                // H comes from the model rather than the calc, so it is the value the final
                // installation copy left on InitialInstallation.
                mySagCalculation.theKneePointCalc.H = myModel.Conductor.OneCaseOfInstallation.InitialInstallation.H.Value;
                mySagCalculation.theKneePointCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.Iteration;
                mySagCalculation.theKneePointCalc.DoCalcKneePointH();
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation, mySagCalculation.theKneePointCalc, true);
            }
        }

        /// <summary>
        /// Fills one after-load table. Each row is a fresh sag-at-temperature solve seeded with the
        /// same before-loading strains vBfLoadCondition and the installation er, so rows do not
        /// chain into each other. Rows come from TempList when it is set, otherwise from
        /// StartTemperature to EndTemperature in TemperatuteStep steps. Five fixed rows then follow
        /// for the ice, gust, low-temperature, high-temperature and installation cases. Nothing
        /// happens when the entry is null or its Iteration is not above zero.
        /// </summary>
        public void performAfterLoadCalc(AfterLoadCalculationType afterLoadCalcInVar, CalcHaHbH.StrainLoadingValue vBfLoadCondition)
        {
            if (afterLoadCalcInVar != null)
            {
                if (afterLoadCalcInVar.AfterLoadCalcInput.Iteration > 0)
                {
                    // Rows are collected here and turned into an array once at the end, so the
                    // entry's previous output stays in place until every row is solved.
                    List<AllCalculationType> afterLoadCalcOutAry = new List<AllCalculationType>();
                    mySagCalculation.theSagAtGivenTCalc.MaxIteration = afterLoadCalcInVar.AfterLoadCalcInput.Iteration;
                    // The start temperature is read even when TempList drives the rows; in that
                    // case it is simply unused.
                    decimal temperature = afterLoadCalcInVar.AfterLoadCalcInput.StartTemperature;
                    // Row counter kept as Int16; Convert.ToInt16 throws OverflowException if it
                    // passes 32767.
                    Int16 cnt = 0;
                    if (afterLoadCalcInVar.AfterLoadCalcInput.TempList != null)
                    {
                        var tmpsIn = afterLoadCalcInVar.AfterLoadCalcInput.TempList;
                        foreach (var onetmp in tmpsIn)
                        {
                            // Every row resets MaxIteration, er, the starting strains and the bare
                            // unit weight, because the shared calc still holds the previous row's
                            // state.
                            mySagCalculation.theSagAtGivenTCalc.MaxIteration = afterLoadCalcInVar.AfterLoadCalcInput.Iteration;
                            mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(onetmp);
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                            // A new result object per row keeps rows independent; copycalcToModel
                            // also feeds each row into the run's maxima.
                            AllCalculationType interVarCalc = new AllCalculationType();
                            copycalcToModel(interVarCalc, mySagCalculation.theSagAtGivenTCalc, true);
                            afterLoadCalcOutAry.Add(interVarCalc);

                            cnt = Convert.ToInt16(cnt + 1);
                        }
                    }
                    else
                    {
                        // Decimal stepping keeps the endpoints exact: start −20, end 40 and step
                        // 10 give seven rows at −20, −10, 0, 10, 20, 30 and 40. The loop ends only
                        // once a positive step carries the temperature past EndTemperature.
                        while (temperature <= afterLoadCalcInVar.AfterLoadCalcInput.EndTemperature)
                        {
                            mySagCalculation.theSagAtGivenTCalc.MaxIteration = afterLoadCalcInVar.AfterLoadCalcInput.Iteration;
                            mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(temperature);
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                            AllCalculationType interVarCalc = new AllCalculationType();
                            copycalcToModel(interVarCalc, mySagCalculation.theSagAtGivenTCalc, true);
                            afterLoadCalcOutAry.Add(interVarCalc);

                            cnt = Convert.ToInt16(cnt + 1);
                            temperature += afterLoadCalcInVar.AfterLoadCalcInput.TemperatuteStep;
                        }
                    }

                    // Fixed rows: each uses its weather case's wind-and-ice effective weight,
                    // computed from the conductor diameter and unit weight, and its wire
                    // temperature. MaxIteration stays at the Iteration value set above. These rows
                    // rely on the criteria fields built by performCalc.
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    // The wire temperature is read from the model's weather case; it is the same
                    // value performCalc copied into IceAutoSagCr's weather case unless the model
                    // changed afterwards.
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireTempT;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    AllCalculationType interVarCalc1 = new AllCalculationType();
                    copycalcToModel(interVarCalc1, mySagCalculation.theSagAtGivenTCalc, true);
                    afterLoadCalcOutAry.Add(interVarCalc1);

                    cnt = Convert.ToInt16(cnt + 1);

                    // Gust row: the same pattern, with the gust criterion's effective weight and
                    // wire temperature.
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireTempT;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    AllCalculationType interVarCalc2 = new AllCalculationType();
                    copycalcToModel(interVarCalc2, mySagCalculation.theSagAtGivenTCalc, true);
                    afterLoadCalcOutAry.Add(interVarCalc2);

                    cnt = Convert.ToInt16(cnt + 1);

                    // Low-temperature row, built the same way from its own criterion.
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireTempT;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    AllCalculationType interVarCalc3 = new AllCalculationType();
                    copycalcToModel(interVarCalc3, mySagCalculation.theSagAtGivenTCalc, true);
                    afterLoadCalcOutAry.Add(interVarCalc3);

                    cnt = Convert.ToInt16(cnt + 1);

                    // High-temperature row, built the same way from its own criterion.
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WireTempT;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    AllCalculationType interVarCalc4 = new AllCalculationType();
                    copycalcToModel(interVarCalc4, mySagCalculation.theSagAtGivenTCalc, true);
                    afterLoadCalcOutAry.Add(interVarCalc4);

                    cnt = Convert.ToInt16(cnt + 1);

                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(vBfLoadCondition);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    // The installation row takes TC from the model's InitialInstallation, not from
                    // the installation weather case; the stringing chart's installation row uses
                    // the weather case's WireTempT instead.
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.InitialInstallation.TC;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    AllCalculationType interVarCalc5 = new AllCalculationType();
                    copycalcToModel(interVarCalc5, mySagCalculation.theSagAtGivenTCalc, true);
                    afterLoadCalcOutAry.Add(interVarCalc5);

                    cnt = Convert.ToInt16(cnt + 1);

                    // ItemsCnt equals the array length: sweep rows plus five. For example, seven
                    // sweep temperatures give 12. FinalCalc points at the installation row, which
                    // is also the last array element.
                    afterLoadCalcInVar.AfterLoadCalcOutput = afterLoadCalcOutAry.ToArray();
                    afterLoadCalcInVar.ItemsCnt = cnt;
                    afterLoadCalcInVar.FinalCalc = interVarCalc5;
                }
            }
        }
        /// <summary>
        /// Builds the stringing chart from zero starting strains (z), so every row describes the
        /// conductor with no prior loading, using the installation er. Sweep rows use the bare unit
        /// weight. The same five weather rows as the after-load tables are then appended, with the
        /// installation row here taking the installation weather case's wire temperature.
        /// </summary>
        public void performStringChartCalc()
        {
            var z = new CalcHaHbH.StrainLoadingValue();
            z.eam = 0;
            z.eap = 0;
            z.ebm = 0;
            z.ebp = 0;
            // This seeding runs even when no stringing chart is requested. It leaves the shared
            // sag calc holding the installation er and zero strains for the steps that follow.
            mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);

            // The chart is computed only when its entry exists and Iteration is above zero;
            // otherwise StringingChartOutout keeps its previous value.
            if (myModel.Conductor.OneCaseOfInstallation.StringingChartCalc != null && myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.Iteration > 0)
            {
                List<AllCalculationType> stringChartOutCalc = new List<AllCalculationType>();
                mySagCalculation.theSagAtGivenTCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.Iteration;
                decimal startTemperature = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.StartTemperature;
                decimal endTemperature = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.EndTemperature;
                // Start, end and step are read once; the range branch below relies on a positive
                // step to reach the end.
                decimal stepTemprature = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TemperatuteStep;
                decimal temperature = startTemperature;
                // A TempList, when present, replaces the start/end/step range entirely.
                if (myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TempList != null)
                {
                    var tmpsIn = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TempList;
                    foreach (var onetmp in tmpsIn)
                    {
                        // As in the after-load table, each row reseeds MaxIteration, er, zero
                        // strains and the bare weight before solving.
                        mySagCalculation.theSagAtGivenTCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.Iteration;
                        mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(onetmp);
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                        AllCalculationType interVarCalc = new AllCalculationType();
                        copycalcToModel(interVarCalc, mySagCalculation.theSagAtGivenTCalc, true);
                        stringChartOutCalc.Add(interVarCalc);
                        // additional entry calculated with the original weight
                        if (myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.OrigWeight > 0)
                        {
                            // With OrigWeight above zero, each TempList temperature yields two
                            // rows, the bare-weight row and then the OrigWeight row. Three
                            // temperatures therefore give six sweep rows plus the five fixed ones.
                            // The range branch below never adds OrigWeight rows.
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.OrigWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(onetmp);
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                            AllCalculationType interVarCalcOrigWt = new AllCalculationType();
                            copycalcToModel(interVarCalcOrigWt, mySagCalculation.theSagAtGivenTCalc, true);
                            stringChartOutCalc.Add(interVarCalcOrigWt);
                        }
                    }
                }
                else
                {
                    // Range sweep: start 0, end 30 and step 15 give three rows at 0, 15 and 30.
                    while (temperature <= endTemperature)
                    {
                        mySagCalculation.theSagAtGivenTCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.Iteration;
                        mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(temperature);
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                        AllCalculationType interVarCalc = new AllCalculationType();
                        copycalcToModel(interVarCalc, mySagCalculation.theSagAtGivenTCalc, true);
                        stringChartOutCalc.Add(interVarCalc);
                        temperature += stepTemprature;
                    }

                }
                // Fixed weather rows, each reseeded with zero strains and the installation er
                // before its wind-and-ice effective weight and wire temperature are applied.
                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireTempT;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                AllCalculationType interVarCalc1 = new AllCalculationType();
                copycalcToModel(interVarCalc1, mySagCalculation.theSagAtGivenTCalc, true);
                stringChartOutCalc.Add(interVarCalc1);

                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireTempT;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                AllCalculationType interVarCalc2 = new AllCalculationType();
                copycalcToModel(interVarCalc2, mySagCalculation.theSagAtGivenTCalc, true);
                stringChartOutCalc.Add(interVarCalc2);

                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireTempT;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                AllCalculationType interVarCalc3 = new AllCalculationType();
                copycalcToModel(interVarCalc3, mySagCalculation.theSagAtGivenTCalc, true);
                stringChartOutCalc.Add(interVarCalc3);

                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WireTempT;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                AllCalculationType interVarCalc4 = new AllCalculationType();
                copycalcToModel(interVarCalc4, mySagCalculation.theSagAtGivenTCalc, true);
                stringChartOutCalc.Add(interVarCalc4);

                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(z);
                // The installation row's effective weight includes the installation weather case's
                // wind and ice, unlike the bare-weight sweep rows.
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireTempT;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                AllCalculationType interVarCalc5 = new AllCalculationType();
                copycalcToModel(interVarCalc5, mySagCalculation.theSagAtGivenTCalc, true);
                stringChartOutCalc.Add(interVarCalc5);

                // Only the chart's output array is replaced; its input settings stay as given.
                myModel.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartOutout = stringChartOutCalc.ToArray();
            }
        }
        /// <summary>
        /// Wind-and-ice sag step, run only when the WindIceAndColdTSag entry exists with Iteration
        /// above zero. It starts from the installation after-loading strains and er and solves with
        /// the given weather case. It then copies the derived wind and ice quantities, the ice
        /// density taken from the weather case, and the common results into the entry.
        /// </summary>
        public void performWindIceCalc(CalcHaHbH.WeatherCase WindIceWethcaseIn)
        {
            if (myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag != null)
            {
                if (myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Iteration > 0)
                {
                    mySagCalculation.theWindandIceLoadSagCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Iteration;
                    mySagCalculation.theWindandIceLoadSagCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    // This overload takes the weather case as well as the strains, so the calc
                    // derives its own wind and ice loading from it.
                    mySagCalculation.theWindandIceLoadSagCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading, WindIceWethcaseIn);
                    mySagCalculation.theWindandIceLoadSagCalc.DoCalcWindIceSag();
                    // These derived values are copied whether or not the solve converged;
                    // copycalcToModel below decides about the rest.
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Wwi = mySagCalculation.theWindandIceLoadSagCalc.Wwi;
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Ww = mySagCalculation.theWindandIceLoadSagCalc.Ww;
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.wi = mySagCalculation.theWindandIceLoadSagCalc.wi;
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.effectiveWeight.Value = mySagCalculation.theWindandIceLoadSagCalc.effectiveWeightForCalc;
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Vwmph = mySagCalculation.theWindandIceLoadSagCalc.Vwmph;
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.iceTin = mySagCalculation.theWindandIceLoadSagCalc.iceTin;
                    // Ice density comes from the weather case argument, not from the calc.
                    myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.dIcedensity = WindIceWethcaseIn.WireIceDensity;
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag, mySagCalculation.theWindandIceLoadSagCalc, true);

                    // The knee point after wind-and-ice loading is computed only when that solve
                    // converged (|TargetConvergence| < 0.001) and a knee-point step is configured.
                    // It starts from the wind-ice after-loading strains but uses the installation
                    // H stored on the model.
                    if (Math.Abs(mySagCalculation.theWindandIceLoadSagCalc.TargetConvergence) < 0.001)
                    {
                        if (myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation != null && myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.Iteration > 0)
                        {
                            mySagCalculation.theKneePointCalc.InitBeforeLoadCondition(mySagCalculation.theWindandIceLoadSagCalc.valAftLoading);
                            mySagCalculation.theKneePointCalc.H = myModel.Conductor.OneCaseOfInstallation.InitialInstallation.H.Value;
                            mySagCalculation.theKneePointCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.Iteration;
                            mySagCalculation.theKneePointCalc.DoCalcKneePointH();
                            // A fresh entry replaces any earlier knee result. The preset weight
                            // below is the installation calc's effective weight; it stays only if
                            // the knee calc does not converge, since copycalcToModel overwrites it
                            // otherwise.
                            myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.KneeePointAfterWindIceLoad = new AllCalculationType();
                            myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.KneeePointAfterWindIceLoad.effectiveWeight.Value = mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc;
                            copycalcToModel(myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.KneeePointAfterWindIceLoad, mySagCalculation.theKneePointCalc, true);

                        }
                    }

                }
            }
        }
        /// <summary>
        /// Copies one model weather case into a calculator weather case field by field, with
        /// NescConstant going to KnescConstant. It also writes back to the model: WindPresure
        /// becomes AirDensityFactor × WindVelocity², e.g. 0.0025 × 40² = 4.0, replacing any stored
        /// value.
        /// </summary>
        protected void copyModelWeatherToCalc(SingleWeatherCaseType frmModel, CalcHaHbH.WeatherCase toCalc)
        {
            toCalc.AirDensityFactor = frmModel.AirDensityFactor;
            toCalc.AmbientTempT = frmModel.AmbientTempT;
            toCalc.Description = frmModel.Description;
            toCalc.KnescConstant = frmModel.NescConstant;
            toCalc.WeatherLoadFactor = frmModel.WeatherLoadFactor;
            toCalc.WindVelocity = frmModel.WindVelocity;
            toCalc.WireGustResponseFactor = frmModel.WireGustResponseFactor;
            toCalc.WireIceDensity = frmModel.WireIceDensity;
            toCalc.WireIceLoad = frmModel.WireIceLoad;
            toCalc.WireIceThickness = frmModel.WireIceThickness;
            toCalc.WireTempT = frmModel.WireTempT;
            toCalc.WireWindHeightAdjustModel = frmModel.WireWindHeightAdjustModel;
            // wind pressure from the air density factor and the wind velocity
            frmModel.WindPresure = frmModel.AirDensityFactor * Math.Pow(frmModel.WindVelocity, 2);
        }
        /// <summary>
        /// Moves one calculator result into a model entry. Units are always stamped; the rest
        /// depends on convergence. With |TargetConvergence| above 0.001, only H and SagFt are
        /// zeroed, and every other field keeps what it held, including effectiveWeight, TC and the
        /// loading strains. Otherwise all results are copied and, when recordMaxValue is true, the
        /// model installation case's MaxEs, MaxH and MaxSag are raised if this result exceeds them.
        /// </summary>
        protected void copycalcToModel(AllCalculationType modelSide, CalcHaHbH.AllCalculation calcSide, bool recordMaxValue)
        {
            modelSide.SagFt.units = SagTypeUnits.ft;
            modelSide.H.units = TensionTypeUnits.lbs;
            modelSide.TlTsn.units = TensionTypeUnits.lbs;
            // A convergence value of exactly 0.001 counts as converged here.
            if (Math.Abs(calcSide.TargetConvergence) > 0.001)
            {
                modelSide.H.Value = 0;
                modelSide.SagFt.Value = 0;
            }
            else
            {
                // On success the entry's weight and TC are taken from the calc, replacing any
                // value the caller preset.
                modelSide.effectiveWeight.Value = calcSide.effectiveWeightForCalc;
                modelSide.SagFt.Value = calcSide.Sag;
                modelSide.TC = calcSide.TC;
                modelSide.H.Value = calcSide.H;
                modelSide.TlTsn.Value = calcSide.TotalTension;
                // A fraction of RTS, not a percent: 5000 lb total tension on a 20000 lb conductor
                // gives 0.25. performCalc's auto-sagging check compares this with each criterion's
                // PcntRTS.
                modelSide.currentPcentRTS = modelSide.TlTsn.Value / mySagCalculation.theConductor.RTSUltimateTension;
                modelSide.es = calcSide.eS;
                // Each maximum is only ever raised here, never reset, so it accumulates over every
                // recordMaxValue call in a run, starting from whatever the model held. The bounds
                // |eS| < 100, |H| below the model's RTS and |Sag| below 1e6 keep values outside
                // those ranges out of the maxima.
                if (recordMaxValue && Math.Abs(calcSide.eS) < 100 && calcSide.eS > myModel.Conductor.OneCaseOfInstallation.MaxEs)
                    //Record the maximum STRAIN of the range of temp.s;
                    myModel.Conductor.OneCaseOfInstallation.MaxEs = calcSide.eS;
                if (recordMaxValue && (Math.Abs(calcSide.H) < myModel.Conductor.ConductorProperty.RTSUltimateTension) && (calcSide.H > myModel.Conductor.OneCaseOfInstallation.MaxH))
                    //Record the maximum tension of the range of temp.s;
                    myModel.Conductor.OneCaseOfInstallation.MaxH = calcSide.H;
                if (recordMaxValue && Math.Abs(calcSide.Sag) < 1000000.0 && (calcSide.Sag > myModel.Conductor.OneCaseOfInstallation.MaxSag) && calcSide.TC <= myModel.Conductor.ConductorProperty.MaxOperTempr)
                    // max sag only counts when TC is less than or equal to the max operating temperature
                    //Record the maximum sag of the range of temp.s;
                    myModel.Conductor.OneCaseOfInstallation.MaxSag = calcSide.Sag;
                // Strain and knee-point fields are copied unconditionally in the converged branch,
                // so later steps can read them from the model.
                modelSide.eR = calcSide.er;
                modelSide.TargetCovengence = calcSide.TargetConvergence;
                modelSide.ea = calcSide.ea;
                modelSide.eaT = calcSide.eaT;
                modelSide.eb = calcSide.eb;
                modelSide.ebT = calcSide.ebT;
                //Added to enable Knee-point Calcs
                modelSide.Ha5 = calcSide.Ha5;
                modelSide.Hae = calcSide.Hae;
                modelSide.Hap = calcSide.Hap;
                modelSide.Halb = calcSide.Halb;
                modelSide.Hb5 = calcSide.Hb5;
                modelSide.Hbe = calcSide.Hbe;
                modelSide.Hbp = calcSide.Hbp;
                modelSide.Hblb = calcSide.Hblb;

                // Loading-strain holders are created on first use and reused afterwards, so an
                // entry copied twice keeps the same objects.
                if (modelSide.ValueBeforeLoading == null)
                    modelSide.ValueBeforeLoading = new LoadingValue();
                modelSide.ValueBeforeLoading.eam = calcSide.valBfLoading.eam;
                modelSide.ValueBeforeLoading.eap = calcSide.valBfLoading.eap;
                modelSide.ValueBeforeLoading.ebm = calcSide.valBfLoading.ebm;
                modelSide.ValueBeforeLoading.ebp = calcSide.valBfLoading.ebp;
                if (modelSide.ValueAfterLoading == null)
                    modelSide.ValueAfterLoading = new LoadingValue();
                modelSide.ValueAfterLoading.eam = calcSide.valAftLoading.eam;
                modelSide.ValueAfterLoading.eap = calcSide.valAftLoading.eap;
                modelSide.ValueAfterLoading.ebm = calcSide.valAftLoading.ebm;
                modelSide.ValueAfterLoading.ebp = calcSide.valAftLoading.ebp;
                // Inclined-span geometry is filled only for a positive inclination; otherwise
                // InclinedSpanResults keeps its previous value. Each such copy creates a new
                // holder rather than updating the old one.
                if (calcSide.condVal.Sinclination > 0)
                {
                    modelSide.InclinedSpanResults = new InclinedResultType();
                    modelSide.InclinedSpanResults.XR = calcSide.XR;
                    modelSide.InclinedSpanResults.XL = calcSide.XL;
                    modelSide.InclinedSpanResults.XM = calcSide.XM;
                    modelSide.InclinedSpanResults.XD = calcSide.XD;
                    modelSide.InclinedSpanResults.DR = calcSide.DR;
                    modelSide.InclinedSpanResults.DL = calcSide.DL;
                    modelSide.InclinedSpanResults.hD = calcSide.hD;
                    modelSide.InclinedSpanResults.TR = calcSide.TR;
                    modelSide.InclinedSpanResults.TL = calcSide.TL;

                }
            }
        }
        /// <summary>
        /// Finds the temperature at which the conductor reaches the model's target SagFt, starting
        /// from the installation strains, er and TC with the bare weight. recordMaxValue is false,
        /// so this result does not move MaxEs, MaxH or MaxSag.
        /// </summary>
        public void performTempAtMaxSagCalc()
        {
            if (myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation != null && myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.Iteration > 0)
            {
                mySagCalculation.theTempAtMaxSagCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theTempAtMaxSagCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                mySagCalculation.theTempAtMaxSagCalc.TC = myModel.Conductor.OneCaseOfInstallation.InitialInstallation.TC;
                // The entry's SagFt is both the input here and an output of the copy below. A
                // solve that does not converge leaves it zeroed.
                mySagCalculation.theTempAtMaxSagCalc.Sag = myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.SagFt.Value;
                mySagCalculation.theTempAtMaxSagCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.Iteration;
                // The after-installation strains are the starting state, so this step depends on
                // the installation result assembled in performCalc.
                mySagCalculation.theTempAtMaxSagCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theTempAtMaxSagCalc.DoCalcTemperatureMaxSag();
                myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.effectiveWeight.Value = mySagCalculation.theTempAtMaxSagCalc.effectiveWeightForCalc;
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation, mySagCalculation.theTempAtMaxSagCalc, false);
            }
        }
        /// <summary>
        /// Creep step, run only when the YearCreepCalc entry exists with Iteration above zero. A
        /// 10-year creep at the reference temperature TR_RefT comes first, and only its eap and ebp
        /// strains are stored. When DoYearsCreep is true, tables for 30, 25, 20, 15 and 5 years are
        /// then built from the ThirtyYrCreep input range, each through PoneCreepYearOut. The
        /// 10-year table is always built last.
        /// </summary>
        public void performCreep()
        {
            if (myModel.Conductor.OneCaseOfInstallation.YearCreepCalc != null && myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Iteration > 0)
            {
                // TR_RefT on the model is set by performCalc from the conductor row, so this step
                // needs that setup to have run.
                mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.TR_RefT;
                mySagCalculation.theYearCreepCalc.year = 10;
                mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                mySagCalculation.theYearCreepCalc.MaxIteration = myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Iteration;
                mySagCalculation.theYearCreepCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theYearCreepCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theYearCreepCalc.do10YearCreep();

                // A new holder replaces the previous one; only eap and ebp are assigned, while eam
                // and ebm are left unset here.
                myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.AfterTenYearCreep = new LoadingValue();
                myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.AfterTenYearCreep.eap = mySagCalculation.theYearCreepCalc.valAft10yrCreepLoading.eap;
                myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.AfterTenYearCreep.ebp = mySagCalculation.theYearCreepCalc.valAft10yrCreepLoading.ebp;

                // Creep after extreme weather starts from the after-loading strains of the
                // wind-ice case. When that case has no result in the model, the
                // after-installation strains are used instead.
                CalcHaHbH.StrainLoadingValue extrmWeatherAfterLoadVar = new CalcHaHbH.StrainLoadingValue();
                // Null-safe on both levels: a missing wind-ice entry and a wind-ice entry without
                // after-loading strains both fall back to the installation strains below.
                LoadingValue windIceAftLoad = myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag == null ? null : myModel.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.ValueAfterLoading;
                if (windIceAftLoad != null)
                {
                    extrmWeatherAfterLoadVar.eam = windIceAftLoad.eam;
                    extrmWeatherAfterLoadVar.eap = windIceAftLoad.eap;
                    extrmWeatherAfterLoadVar.ebm = windIceAftLoad.ebm;
                    extrmWeatherAfterLoadVar.ebp = windIceAftLoad.ebp;
                }
                else
                {
                    extrmWeatherAfterLoadVar.eam = mySagCalculation.theInitialInstallCalc.valAftLoading.eam;
                    extrmWeatherAfterLoadVar.eap = mySagCalculation.theInitialInstallCalc.valAftLoading.eap;
                    extrmWeatherAfterLoadVar.ebm = mySagCalculation.theInitialInstallCalc.valAftLoading.ebm;
                    extrmWeatherAfterLoadVar.ebp = mySagCalculation.theInitialInstallCalc.valAftLoading.ebp;
                }

                decimal startingTempr, endingTempr, temprSteps;
                // Every creep table, whatever its year count, uses the temperature range from the
                // ThirtyYrCreep input.
                startingTempr = myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.StartTemperature;
                endingTempr = myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.EndTemperature;
                temprSteps = myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.TemperatuteStep;

                /*with 30-year creep*/
                if (myModel.DoYearsCreep == true)
                {
                    List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut = new List<CreepYearTypeCreepYearCalcOutput>();
                    List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();

                    // Each table gets new lists, and the resulting arrays replace that table's
                    // outputs. All calls share the one extreme-weather strain holder built above.
                    PoneCreepYearOut(30, startingTempr, endingTempr, temprSteps, arrayYearCreepOut, arrayYearCreepOutExtrmWeather, extrmWeatherAfterLoadVar);

                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcOutput = arrayYearCreepOut.ToArray();
                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather.ToArray();
                }
                /*with 25-year creep*/
                if (myModel.DoYearsCreep == true)
                {
                    // Same pattern for 25 years, written to TwentyFiveYrCreep.
                    List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut = new List<CreepYearTypeCreepYearCalcOutput>();
                    List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();
                    PoneCreepYearOut(25, startingTempr, endingTempr, temprSteps, arrayYearCreepOut, arrayYearCreepOutExtrmWeather, extrmWeatherAfterLoadVar);

                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcOutput = arrayYearCreepOut.ToArray();
                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather.ToArray();

                }
                /*with 20-year creep*/
                if (myModel.DoYearsCreep == true)
                {
                    // Same pattern for 20 years, written to TwentyYrCreep.
                    List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut = new List<CreepYearTypeCreepYearCalcOutput>();
                    List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();
                    PoneCreepYearOut(20, startingTempr, endingTempr, temprSteps, arrayYearCreepOut, arrayYearCreepOutExtrmWeather, extrmWeatherAfterLoadVar);

                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcOutput = arrayYearCreepOut.ToArray();
                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather.ToArray();
                }
                /*with 15-year creep*/
                if (myModel.DoYearsCreep == true)
                {
                    // Same pattern for 15 years, written to FiftenYrCreep.
                    List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut = new List<CreepYearTypeCreepYearCalcOutput>();
                    List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();
                    PoneCreepYearOut(15, startingTempr, endingTempr, temprSteps, arrayYearCreepOut, arrayYearCreepOutExtrmWeather, extrmWeatherAfterLoadVar);

                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcOutput = arrayYearCreepOut.ToArray();
                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather.ToArray();

                }
                /*with 5-year creep*/
                if (myModel.DoYearsCreep == true)
                {
                    // Same pattern for 5 years, written to FiveYrCreep.
                    List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut = new List<CreepYearTypeCreepYearCalcOutput>();
                    List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();
                    PoneCreepYearOut(5, startingTempr, endingTempr, temprSteps, arrayYearCreepOut, arrayYearCreepOutExtrmWeather, extrmWeatherAfterLoadVar);

                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcOutput = arrayYearCreepOut.ToArray();
                    myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather.ToArray();
                }
                // For the 10-year table the sweep starts at endingTempr1 and ends at endingTempr.
                // With DoYearsCreep true they are equal, so each sweep in PoneCreepYearOut runs
                // once, at endingTempr. With it false the start is 10 above the end, so both
                // sweeps run zero times and each list holds only its five fixed weather rows.
                decimal endingTempr1 = endingTempr;
                if (myModel.DoYearsCreep == false)
                {
                    endingTempr1 = (endingTempr + new decimal(10));
                }
                /*with 10-year creep*/
                List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut1 = new List<CreepYearTypeCreepYearCalcOutput>();
                List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather1 = new List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad>();
                PoneCreepYearOut(10, endingTempr1, endingTempr, temprSteps, arrayYearCreepOut1, arrayYearCreepOutExtrmWeather1, extrmWeatherAfterLoadVar);

                // The 10-year arrays are written whether or not DoYearsCreep is set, unlike the
                // other year counts.
                myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcOutput = arrayYearCreepOut1.ToArray();
                myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcOutputAfterExtrmLoad = arrayYearCreepOutExtrmWeather1.ToArray();


            }
        }
        /// <summary>
        /// Fills the two lists for one creep year count. First, a temperature sweep runs
        /// doNYearCreep with the bare weight, followed by five fixed weather rows (ice, gust, low
        /// temperature, high temperature, installation). The same pattern is then repeated with
        /// doNYearCreepAfterExtrmWeather, which also receives the extreme-weather strains. With n
        /// sweep temperatures each list gets n + 5 rows; for example, 0 to 40 in steps of 20 gives
        /// 3 + 5 = 8.
        /// </summary>
        private void PoneCreepYearOut(int creepyr, decimal startingTempr, decimal endingTempr, decimal temprSteps, List<CreepYearTypeCreepYearCalcOutput> arrayYearCreepOut, List<CreepYearTypeCreepYearCalcOutputAfterExtrmLoad> arrayYearCreepOutExtrmWeather, CalcHaHbH.StrainLoadingValue extrmWeatherAfterLoadVar)
        {
            decimal temperature = startingTempr;
            CreepYearTypeCreepYearCalcOutput interVarCalc;
            // Decimal comparison and stepping; the sweep ends only once a positive temprSteps
            // carries the temperature past endingTempr, and it runs zero times when the start is
            // above the end.
            while (temperature <= endingTempr)
            {
                interVarCalc = new CreepYearTypeCreepYearCalcOutput();
                // year is set on every row as well as passed to doNYearCreep.
                mySagCalculation.theYearCreepCalc.year = creepyr;
                mySagCalculation.theYearCreepCalc.TC = Convert.ToDouble(temperature);
                // The temperature sweep uses the bare conductor weight on every call.
                mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                // CreepA and Creepb come from the model's creep entry and are passed unchanged to
                // every row.
                mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
                copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
                arrayYearCreepOut.Add(interVarCalc);
                temperature += temprSteps;
            }

            // Fixed rows reuse the criteria fields from performCalc for their effective weight and
            // read each wire temperature from the model's weather case.
            interVarCalc = new CreepYearTypeCreepYearCalcOutput();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
            copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOut.Add(interVarCalc);

            interVarCalc = new CreepYearTypeCreepYearCalcOutput();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
            copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOut.Add(interVarCalc);

            interVarCalc = new CreepYearTypeCreepYearCalcOutput();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
            copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOut.Add(interVarCalc);

            interVarCalc = new CreepYearTypeCreepYearCalcOutput();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
            copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOut.Add(interVarCalc);

            // The installation row here takes the installation weather case's wire temperature, as
            // in the stringing chart.
            interVarCalc = new CreepYearTypeCreepYearCalcOutput();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreep(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb);
            copycalcToModel(interVarCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOut.Add(interVarCalc);

            //@creep after the extreme temp in range
            temperature = startingTempr;
            CreepYearTypeCreepYearCalcOutputAfterExtrmLoad afterExtremCalc;
            // Second sweep: the same temperatures, now solved after the extreme-weather strains.
            while (temperature <= endingTempr)
            {
                afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
                mySagCalculation.theYearCreepCalc.year = creepyr;
                mySagCalculation.theYearCreepCalc.TC = Convert.ToDouble(temperature);
                // The temperature sweep uses the bare conductor weight, as above.
                mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                // Preset weight on the row; copycalcToModel replaces it with the calc's value when
                // the row converges.
                afterExtremCalc.effectiveWeight.Value = mySagCalculation.theYearCreepCalc.effectiveWeightForCalc;
                // The extreme-weather strains are passed on every call, so all rows of this list
                // start from the same post-storm state.
                mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
                copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
                arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);
                temperature += temprSteps;
            }

            // Fixed rows for the after-extreme list follow the same order as the first list: ice,
            // gust, low temperature, high temperature, installation.
            afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
            copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);

            afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
            copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);

            afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
            copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);

            afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
            copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);

            //~~after extreme wind ice weathercase
            afterExtremCalc = new CreepYearTypeCreepYearCalcOutputAfterExtrmLoad();
            mySagCalculation.theYearCreepCalc.year = creepyr;
            mySagCalculation.theYearCreepCalc.TC = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireTempT;
            mySagCalculation.theYearCreepCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            mySagCalculation.theYearCreepCalc.doNYearCreepAfterExtrmWeather(creepyr, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA, myModel.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb, extrmWeatherAfterLoadVar);
            copycalcToModel(afterExtremCalc, mySagCalculation.theYearCreepCalc, true);
            arrayYearCreepOutExtrmWeather.Add(afterExtremCalc);
        }
        /// <summary>
        /// Reads every ConductorProperty row, names the table Conductors and writes it with its
        /// schema to sampledata2.xml relative to the current directory, then caches the first row.
        /// With zero rows Rows[0] throws; with several, the first is kept.
        /// </summary>
        private void ConnecttoDB_save_table()
        {
            String sqlStatement = "select * from ConductorProperty";

            SqlCeCommand sqcmd = new SqlCeCommand(sqlStatement, coductorDB);
            SqlCeDataAdapter sqladp = new SqlCeDataAdapter(sqcmd);
            SqlCeCommandBuilder cmdBuilder = new SqlCeCommandBuilder(sqladp);
            DataTable dtTable = new DataTable();
            sqladp.Fill(dtTable);
            if (dtTable.Rows.Count != 1)
            {
            }
            dtTable.TableName = "Conductors";
            dtTable.WriteXml("sampledata2.xml", XmlWriteMode.WriteSchema);
            condtrDataRow = dtTable.Rows[0];

        }
        /// <summary>
        /// Fetches the rows whose ConcantenatedConductorName equals the trimmed model name through
        /// a parameterised query and caches the first. Fill opens and closes the connection itself.
        /// With no match, Rows[0] throws.
        /// </summary>
        private void ConnecttoDB_original()
        {
            String sqlStatement = "select * from ConductorProperty where [ConcantenatedConductorName]=@testnam";
            SqlCeCommand sqcmd = new SqlCeCommand(sqlStatement, coductorDB);
            sqcmd.Parameters.Add("@testnam", SqlDbType.NVarChar);
            SqlCeDataAdapter sqladp = new SqlCeDataAdapter(sqcmd);
            SqlCeCommandBuilder cmdBuilder = new SqlCeCommandBuilder(sqladp);
            DataTable dtTable = new DataTable();
            sqcmd.Parameters["@testnam"].Value = myModel.Conductor.Name.Trim();
            sqladp.Fill(dtTable);
            if (dtTable.Rows.Count != 1)
            {
            }
            condtrDataRow = dtTable.Rows[0];

        }

        /// <summary>
        /// Loads the conductor table from the XML file named by myModel.databasefilename and caches
        /// the first row whose ConcantenatedConductorName equals the trimmed conductor name. When
        /// nothing matches, drow[0] throws IndexOutOfRangeException; with duplicates, the first
        /// match is used.
        /// </summary>
        private void ConnecttoDB()
        {

            DataTable dtTable = new DataTable();
            dtTable.ReadXml(myModel.databasefilename);

            // Single quotes in the name are doubled so the filter expression keeps one valid
            // string literal, e.g. a name containing O'Neil becomes O''Neil inside the quotes.
            DataRow[] drow = dtTable.Select("[ConcantenatedConductorName]='" + myModel.Conductor.Name.Trim().Replace("'", "''") + "'");
            condtrDataRow = drow[0];
        }
        #region "Performing Calc"
        /// <summary>
        /// Runs the whole calculation for one model and returns the same object with results filled
        /// in. Order matters: conductor properties, weather criteria and installation state, then
        /// stringing chart, after-load, knee point, wind-ice, after-wind-ice load, temperature at
        /// max sag, the three operating sag cases, and creep. Each later step reads the
        /// installation calc's er and after-loading strains. The log writer is flushed and closed
        /// in finally, even when a step throws.
        /// </summary>
        public DORVINEXSagCalc performCalc(DORVINEXSagCalc modelin)
        {
            myModel = modelin;
            LogFileOutFullPath = modelin.OutputDirectory;
            // CreateDirectory also creates any missing parent folders of the output path.
            if (!Directory.Exists(LogFileOutFullPath))
                Directory.CreateDirectory(LogFileOutFullPath);
            // The separator is appended so the file name below lands inside the output directory.
            LogFileOutFullPath += Path.DirectorySeparatorChar;
            // The log name carries the current time in 24-hour form, so runs at the same clock
            // second of day and night map to different files. The writer appends.
            LogFileOutFullPath = LogFileOutFullPath + DateTime.Now.ToString("MM.dd.yyyy.HH.mm.ss") + ".log";
            // The true argument means append: an existing file with this name is extended, not
            // replaced.
            LoggerWriter = new StreamWriter(LogFileOutFullPath, true);
            try
            {
                // Each run starts from a new calculator instance tied to this run's log writer.
                mySagCalculation = new CalcHaHbH(LoggerWriter);

                // conductor data is read from the xml data file
                if (condtrDataRow == null || String.Compare(Convert.ToString(condtrDataRow["ConcantenatedConductorName"]), myModel.Conductor.Name, StringComparison.CurrentCultureIgnoreCase) != 0)
                {
                    ConnecttoDB();
                }
                // The model name is passed on as given, untrimmed, while the row lookup trims it.
                mySagCalculation.theConductor.Name = myModel.Conductor.Name;
                // A missing ConductorProperty is created so the row values below have somewhere to
                // go in the model.
                if (myModel.Conductor.ConductorProperty == null)
                {
                    myModel.Conductor.ConductorProperty = new ConductorProperty();
                }
                mySagCalculation.theConductor.AConductorArea = Convert.ToDouble(condtrDataRow["TotalArea_in2"]);
                // For TW conductors the area, RTS and unit weight are doubled and the diameter is
                // multiplied by 1.64. Each scaled value is also written back into
                // ConductorProperty, so the model shows the values the calc used; e.g. a 0.5 in²
                // row area becomes 1.0.
                if (myModel.Conductor.ConductorProperty.IsTW == true)
                {
                    mySagCalculation.theConductor.AConductorArea = mySagCalculation.theConductor.AConductorArea *2;
                }
                myModel.Conductor.ConductorProperty.AConductorArea = mySagCalculation.theConductor.AConductorArea;
                mySagCalculation.theConductor.OutsideDiameter = Convert.ToDouble(condtrDataRow["NominalOd_in"]);

            
                if (myModel.Conductor.ConductorProperty.IsTW == true)
                {
                    // Example: a 1.0 in row diameter becomes 1.64 in, which then feeds every
                    // wind-and-ice effective weight computed from this conductor.
                    mySagCalculation.theConductor.OutsideDiameter = mySagCalculation.theConductor.OutsideDiameter *1.64;
                }

                myModel.Conductor.ConductorProperty.OutsieDiameter = mySagCalculation.theConductor.OutsideDiameter;
                myModel.Conductor.ConductorProperty.Name = mySagCalculation.theConductor.Name;

                // RTSUltimateTension later turns each fraction of RTS into a target tension in
                // convertTtlTesnToHrzn and divides total tension into currentPcentRTS.
                mySagCalculation.theConductor.RTSUltimateTension = Convert.ToDouble(condtrDataRow["TotalRTS_lbf"]);

                if (myModel.Conductor.ConductorProperty.IsTW == true)
                {
                    mySagCalculation.theConductor.RTSUltimateTension = mySagCalculation.theConductor.RTSUltimateTension*2;
                }
                myModel.Conductor.ConductorProperty.RTSUltimateTension = mySagCalculation.theConductor.RTSUltimateTension;

                // The model's operating limit is one below the row's MaxOpTemp_C, e.g. 180 becomes
                // 179. A result of zero or less, such as from a row value of 1 or below, falls
                // back to 60. MaxOperTempr later caps which sags count toward MaxSag and sets the
                // TC of the max operating temperature case.
                myModel.Conductor.ConductorProperty.MaxOperTempr = Convert.ToDouble(condtrDataRow["MaxOpTemp_C"]) - 1;
                if (myModel.Conductor.ConductorProperty.MaxOperTempr <= 0)
                    myModel.Conductor.ConductorProperty.MaxOperTempr = 60;

                // Span and inclination come from the model's install condition.
                // convertTtlTesnToHrzn reads the same values directly from the model.
                mySagCalculation.theConductor.Sspan = myModel.InstallCondition.Sspan;
                mySagCalculation.theConductor.Sinclination = myModel.InstallCondition.Sincline;

                // The reference temperature is stored in three places; performCreep reads the copy
                // on myModel.Conductor.
                mySagCalculation.theConductor.TR_RefT = Convert.ToDouble(condtrDataRow["WireFileRefTemp_C"]);
                myModel.Conductor.ConductorProperty.TR_RefT = mySagCalculation.theConductor.TR_RefT;
                myModel.Conductor.TR_RefT = mySagCalculation.theConductor.TR_RefT;

                // The row weight per thousand feet is divided by 1000, e.g. 1094 becomes 1.094 per
                // foot, before any TW doubling.
                mySagCalculation.theConductor.wUnitWeight = Convert.ToDouble(condtrDataRow["TotalNominalWeight_lbpkft"]) / 1000.0;
            
                if (myModel.Conductor.ConductorProperty.IsTW == true)
                {
                    mySagCalculation.theConductor.wUnitWeight = mySagCalculation.theConductor.wUnitWeight *2;
                }
            
                myModel.Conductor.ConductorProperty.wUnitWeight = mySagCalculation.theConductor.wUnitWeight;

                mySagCalculation.theConductor.outerStrand.a0 = Convert.ToDouble(condtrDataRow["A0_PSI"]);
                // Polynomial holders are created only when OuterStrand is null; an existing
                // OuterStrand must already carry its StreeStrainPolyNomial for the assignments
                // below to work.
                if (myModel.Conductor.ConductorProperty.OuterStrand == null)
                {
                    myModel.Conductor.ConductorProperty.OuterStrand = new ConductorPropertyOuterStrand();
                    myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial = new ConductorPropertyOuterStrandStreeStrainPolyNomial();
                }
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a0 = mySagCalculation.theConductor.outerStrand.a0;
                mySagCalculation.theConductor.outerStrand.a1 = Convert.ToDouble(condtrDataRow["A1_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a1 = mySagCalculation.theConductor.outerStrand.a1;
                mySagCalculation.theConductor.outerStrand.a2 = Convert.ToDouble(condtrDataRow["A2_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a2 = mySagCalculation.theConductor.outerStrand.a2;
                mySagCalculation.theConductor.outerStrand.a3 = Convert.ToDouble(condtrDataRow["A3_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a3 = mySagCalculation.theConductor.outerStrand.a3;
                mySagCalculation.theConductor.outerStrand.a4 = Convert.ToDouble(condtrDataRow["A4_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a4 = mySagCalculation.theConductor.outerStrand.a4;
                // a5 and a6 are not read from the row; the model receives whatever values the
                // calculator's outer strand already holds.
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a5 = mySagCalculation.theConductor.outerStrand.a5;
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a6 = mySagCalculation.theConductor.outerStrand.a6;
                mySagCalculation.theConductor.outerStrand.EfinalModulusElasticity = Convert.ToDouble(condtrDataRow["FinalElasticityAL_psiNet"]);
                myModel.Conductor.ConductorProperty.OuterStrand.EfinalModulusElasticity = mySagCalculation.theConductor.outerStrand.EfinalModulusElasticity;
                myModel.Conductor.ConductorProperty.OuterStrand.CTE = Convert.ToDouble(condtrDataRow["ThermalExpansionAL_F"]);
                // The row coefficient is multiplied by 9/5 and by 100 before the calc uses it,
                // e.g. 1.28e-5 becomes 0.002304. The model keeps the row value in CTE and the
                // scaled one in CTEC.
                mySagCalculation.theConductor.outerStrand.CTE = 100.0 * (myModel.Conductor.ConductorProperty.OuterStrand.CTE * 9 / 5);
                myModel.Conductor.ConductorProperty.OuterStrand.CTEC = mySagCalculation.theConductor.outerStrand.CTE;
                myModel.Conductor.ConductorProperty.OuterStrand.OuterStrandArea = Convert.ToDouble(condtrDataRow["AreaAL_in2"]);
                mySagCalculation.theConductor.outerStrand.c0 = Convert.ToDouble(condtrDataRow["C0_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c0 = mySagCalculation.theConductor.outerStrand.c0;
                mySagCalculation.theConductor.outerStrand.c1 = Convert.ToDouble(condtrDataRow["C1_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c1 = mySagCalculation.theConductor.outerStrand.c1;
                mySagCalculation.theConductor.outerStrand.c2 = Convert.ToDouble(condtrDataRow["C2_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c2 = mySagCalculation.theConductor.outerStrand.c2;
                mySagCalculation.theConductor.outerStrand.c3 = Convert.ToDouble(condtrDataRow["C3_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c3 = mySagCalculation.theConductor.outerStrand.c3;
                mySagCalculation.theConductor.outerStrand.c4 = Convert.ToDouble(condtrDataRow["C4_PSI"]);
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c4 = mySagCalculation.theConductor.outerStrand.c4;

            
                // Same holder rule for the core strand: they are created only when CoreStrand is
                // null.
                if (myModel.Conductor.ConductorProperty.CoreStrand == null)
                {
                    myModel.Conductor.ConductorProperty.CoreStrand = new ConductorPropertyCoreStrand();
                    myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial = new ConductorPropertyCoreStrandStreeStrainPolyNomial();
                }
                mySagCalculation.theConductor.coreStrand.b0 = Convert.ToDouble(condtrDataRow["B0_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b0 = mySagCalculation.theConductor.coreStrand.b0;
                mySagCalculation.theConductor.coreStrand.b1 = Convert.ToDouble(condtrDataRow["B1_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b1 = mySagCalculation.theConductor.coreStrand.b1;
                mySagCalculation.theConductor.coreStrand.b2 = Convert.ToDouble(condtrDataRow["B2_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b2 = mySagCalculation.theConductor.coreStrand.b2;
                mySagCalculation.theConductor.coreStrand.b3 = Convert.ToDouble(condtrDataRow["B3_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b3 = mySagCalculation.theConductor.coreStrand.b3;
                mySagCalculation.theConductor.coreStrand.b4 = Convert.ToDouble(condtrDataRow["B4_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b4 = mySagCalculation.theConductor.coreStrand.b4;
                // b5 and b6, like a5 and a6, come from the calculator, not from the row.
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b5 = mySagCalculation.theConductor.coreStrand.b5;
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b6 = mySagCalculation.theConductor.coreStrand.b6;
                mySagCalculation.theConductor.coreStrand.EfinalModulusElasticity = Convert.ToDouble(condtrDataRow["FinalElasticityCore_psiNet"]);
                myModel.Conductor.ConductorProperty.CoreStrand.EfinalModulusElasticity = mySagCalculation.theConductor.coreStrand.EfinalModulusElasticity;
                myModel.Conductor.ConductorProperty.CoreStrand.CTE = Convert.ToDouble(condtrDataRow["ThermalExpansionCore_F"]);
                // Same scaling as the outer strand, e.g. 6.4e-6 becomes 0.001152.
                mySagCalculation.theConductor.coreStrand.CTE = 100.0 * (myModel.Conductor.ConductorProperty.CoreStrand.CTE * 9 / 5);
                myModel.Conductor.ConductorProperty.CoreStrand.CTEC = mySagCalculation.theConductor.coreStrand.CTE;
                myModel.Conductor.ConductorProperty.CoreStrand.CoreStrandArea = Convert.ToDouble(condtrDataRow["AreaCore_in2"]);
                mySagCalculation.theConductor.coreStrand.d0 = Convert.ToDouble(condtrDataRow["D0_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d0 = mySagCalculation.theConductor.coreStrand.d0;
                mySagCalculation.theConductor.coreStrand.d1 = Convert.ToDouble(condtrDataRow["D1_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d1 = mySagCalculation.theConductor.coreStrand.d1;
                mySagCalculation.theConductor.coreStrand.d2 = Convert.ToDouble(condtrDataRow["D2_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d2 = mySagCalculation.theConductor.coreStrand.d2;
                mySagCalculation.theConductor.coreStrand.d3 = Convert.ToDouble(condtrDataRow["D3_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d3 = mySagCalculation.theConductor.coreStrand.d3;
                mySagCalculation.theConductor.coreStrand.d4 = Convert.ToDouble(condtrDataRow["D4_PSI"]);
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d4 = mySagCalculation.theConductor.coreStrand.d4;

                // Holds the five criteria so their eR values can be compared. The list order is
                // installation, ice, low temperature, high temperature, gust, but only the maximum
                // is taken from it.
                var autoSagCrVec = new List<CalcHaHbH.AutoSagginCriteria>();
                // installation condition
                mySagCalculation.theInitialInstallCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.InitialInstallation.Iteration;
                mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.InitialInstallation.Iteration;
                var InstallWethcaseLocal = new CalcHaHbH.WeatherCase();
                installAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
                autoSagCrVec.Add(installAutoSagCr);
                installAutoSagCr.theWeatherCase = InstallWethcaseLocal;
                // The criterion gets its own calculator weather case; copying also refreshes
                // WindPresure on the model's installation weather case.
                copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase, InstallWethcaseLocal);
                installAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS;
                mySagCalculation.theInitialInstallCalc.TC = installAutoSagCr.theWeatherCase.WireTempT;
                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                // The installation criterion is always solved. Its PcntRTS becomes an H through
                // convertTtlTesnToHrzn, which needs the span and RTS set above, and
                // DoCalcInitialInstallationEa then yields its er.
                mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(installAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                // Stored at once, so the model holds the installation H before the final
                // installation copy, which replaces it with the calc's H when that result
                // converged.
                myModel.Conductor.OneCaseOfInstallation.InitialInstallation.H.Value = mySagCalculation.theInitialInstallCalc.H;
                mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                // Each criterion keeps its own er, because the shared installation calc is
                // overwritten by every criterion solved after it.
                installAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult = new AllCalculationType();
                // recordMaxValue is false, which keeps criterion results out of the run's maxima.
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                // The other four criteria only get their weather case and PcntRTS here. They are
                // solved below only when auto sagging is on; later steps use their weather cases
                // for the fixed rows either way.
                var IceWethcaseLocal = new CalcHaHbH.WeatherCase();
                IceAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
                autoSagCrVec.Add(IceAutoSagCr);
                IceAutoSagCr.theWeatherCase = IceWethcaseLocal;
                copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase, IceWethcaseLocal);
                IceAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS;

                var LowTempWethcaseLocal = new CalcHaHbH.WeatherCase();
                LowTempAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
                autoSagCrVec.Add(LowTempAutoSagCr);
                LowTempAutoSagCr.theWeatherCase = LowTempWethcaseLocal;
                copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase, LowTempWethcaseLocal);
                LowTempAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS;


                var HighTempWethcaseLocal = new CalcHaHbH.WeatherCase();
                HighTempAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
                autoSagCrVec.Add(HighTempAutoSagCr);
                HighTempAutoSagCr.theWeatherCase = HighTempWethcaseLocal;
                copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase, HighTempWethcaseLocal);
                HighTempAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS;

                var GustWethcaseLocal = new CalcHaHbH.WeatherCase();
                GustAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
                autoSagCrVec.Add(GustAutoSagCr);
                GustAutoSagCr.theWeatherCase = GustWethcaseLocal;
                copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase, GustWethcaseLocal);
                GustAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS;

                // Auto sagging runs when UseAutoSagging contains the case-sensitive substring Yes.
                // Each remaining criterion is solved in turn on the same installation calc,
                // overwriting its TC, weight, H and er, and the result and er of each are saved
                // before the next one starts.
                if (myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.UseAutoSagging.Contains("Yes"))
                {
                    //Create a cal object for Low Temp auto sag cri;
                    mySagCalculation.theInitialInstallCalc.TC = LowTempAutoSagCr.theWeatherCase.WireTempT;
                    mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    // The same conversion as for installation, with this criterion's PcntRTS and
                    // its own wind-and-ice weight.
                    mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(LowTempAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                    mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                    LowTempAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult = new AllCalculationType();
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                    //Create a cal object for High Temp auto sag cri;
                    mySagCalculation.theInitialInstallCalc.TC = HighTempAutoSagCr.theWeatherCase.WireTempT;
                    mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(HighTempAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                    mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                    HighTempAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult = new AllCalculationType();
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                    //Create a cal object for Gust auto sag cri;
                    mySagCalculation.theInitialInstallCalc.TC = GustAutoSagCr.theWeatherCase.WireTempT;
                    mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(GustAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                    mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                    GustAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult = new AllCalculationType();
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                    //Create a cal object for WI auto sag cri;
                    mySagCalculation.theInitialInstallCalc.TC = IceAutoSagCr.theWeatherCase.WireTempT;
                    mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                    mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(IceAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                    mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                    IceAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult = new AllCalculationType();
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                    // The calc is pointed back at the bare weight and the installation
                    // temperature; its er is replaced once the controlling criterion is known.
                    mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                    mySagCalculation.theInitialInstallCalc.TC = installAutoSagCr.theWeatherCase.WireTempT;
                    // A criterion matches when its solved fraction of RTS is within 0.00005 of the
                    // requested PcntRTS, e.g. 0.25 requested and 0.24996 solved passes.
                    // copycalcToModel sets currentPcentRTS only for a converged result.
                    double toleranceValue = 0.00005;
                    bool checkpcnt1 = false;
                    bool checkpcnt2 = false;
                    bool checkpcnt3 = false;
                    bool checkpcnt4 = false;
                    bool checkpcnt5 = false;
                    if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS) <= toleranceValue)
                    {
                        checkpcnt1 = true;
                    }
                    if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS) <= toleranceValue)
                    {
                        checkpcnt2 = true;
                    }
                    if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS) <= toleranceValue)
                    {
                        checkpcnt3 = true;
                    }
                    if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS) <= toleranceValue)
                    {
                        checkpcnt4 = true;
                    }
                    if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS) <= toleranceValue)
                    {
                        checkpcnt5 = true;
                    }
                    //To find the greated convergence limit among all the auto sagging criteria

                    if (checkpcnt1 && checkpcnt2 && checkpcnt4 && checkpcnt5 && checkpcnt3)
                    {
                        double maxConvErNum = autoSagCrVec.Max(autosagcri => autosagcri.eR);
                        if (installAutoSagCr.eR >= maxConvErNum)
                        {
                            // dominatedWeatherCase refers to the same weather case object the
                            // winning criterion holds.
                            mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = InstallWethcaseLocal;
                            CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();
                            strainAndLoad_using_installweathdcase.eam = 0.0;
                            strainAndLoad_using_installweathdcase.eap = 0.0;
                            strainAndLoad_using_installweathdcase.ebm = 0.0;
                            strainAndLoad_using_installweathdcase.ebp = 0.0;
                            mySagCalculation.theInitialInstallCalc.er = installAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.er = installAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                            // The model's unit weight here is the same value set on the
                            // calculator's conductor above, including TW doubling.
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                            // Only the winner's flag is set; the other entries' IsControlling
                            // values are not cleared here.
                            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.IsControlling = 1;
                        }
                        else if (LowTempAutoSagCr.eR >= maxConvErNum)
                        {
                            mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = LowTempWethcaseLocal;
                            CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                            strainAndLoad_using_installweathdcase.eam = 0.0;
                            strainAndLoad_using_installweathdcase.eap = 0.0;
                            strainAndLoad_using_installweathdcase.ebm = 0.0;
                            strainAndLoad_using_installweathdcase.ebp = 0.0;
                            mySagCalculation.theInitialInstallCalc.er = LowTempAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.er = LowTempAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.IsControlling = 1;
                        }
                        else if (HighTempAutoSagCr.eR >= maxConvErNum)
                        {
                            mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = HighTempWethcaseLocal;
                            CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                            strainAndLoad_using_installweathdcase.eam = 0.0;
                            strainAndLoad_using_installweathdcase.eap = 0.0;
                            strainAndLoad_using_installweathdcase.ebm = 0.0;
                            strainAndLoad_using_installweathdcase.ebp = 0.0;
                            mySagCalculation.theInitialInstallCalc.er = HighTempAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.er = HighTempAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.IsControlling = 1;
                        }
                        else if (GustAutoSagCr.eR >= maxConvErNum)
                        {
                            mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = GustWethcaseLocal;
                            CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                            strainAndLoad_using_installweathdcase.eam = 0.0;
                            strainAndLoad_using_installweathdcase.eap = 0.0;
                            strainAndLoad_using_installweathdcase.ebm = 0.0;
                            strainAndLoad_using_installweathdcase.ebp = 0.0;
                            mySagCalculation.theInitialInstallCalc.er = GustAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.er = GustAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.IsControlling = 1;

                        }
                        else if (IceAutoSagCr.eR >= maxConvErNum)
                        {
                            mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = IceWethcaseLocal;
                            CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                            strainAndLoad_using_installweathdcase.eam = 0.0;
                            strainAndLoad_using_installweathdcase.eap = 0.0;
                            strainAndLoad_using_installweathdcase.ebm = 0.0;
                            strainAndLoad_using_installweathdcase.ebp = 0.0;
                            mySagCalculation.theInitialInstallCalc.er = IceAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.er = IceAutoSagCr.eR;
                            mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                            mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                            mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                            mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.IsControlling = 1;
                        }
                    }
                    else
                    {
                        // If any criterion misses its tolerance, the ice criterion is used as
                        // controlling and its weather case description is overwritten with a fixed
                        // text, which marks the default in the output.
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = IceWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = IceAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = IceAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.IsControlling = 1;
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.Description = "Wind Ice Defaulted";
                    }
                    //Preparing output for installation calc
                    mySagCalculation.theInitialInstallCalc.ea = mySagCalculation.theSagAtGivenTCalc.ea;
                    mySagCalculation.theInitialInstallCalc.eaT = mySagCalculation.theSagAtGivenTCalc.eaT;
                    mySagCalculation.theInitialInstallCalc.eb = mySagCalculation.theSagAtGivenTCalc.eb;
                    mySagCalculation.theInitialInstallCalc.ebT = mySagCalculation.theSagAtGivenTCalc.ebT;
                    mySagCalculation.theInitialInstallCalc.eS = mySagCalculation.theSagAtGivenTCalc.eS;

                    mySagCalculation.theInitialInstallCalc.H = mySagCalculation.theSagAtGivenTCalc.H;
                    //Added to enable Knee-point Calcs
                    mySagCalculation.theInitialInstallCalc.Ha0 = mySagCalculation.theSagAtGivenTCalc.Ha0;
                    mySagCalculation.theInitialInstallCalc.Ha5 = mySagCalculation.theSagAtGivenTCalc.Ha5;
                    mySagCalculation.theInitialInstallCalc.Hae = mySagCalculation.theSagAtGivenTCalc.Hae;
                    mySagCalculation.theInitialInstallCalc.Halb = mySagCalculation.theSagAtGivenTCalc.Halb;
                    mySagCalculation.theInitialInstallCalc.Hap = mySagCalculation.theSagAtGivenTCalc.Hap;
                    mySagCalculation.theInitialInstallCalc.Hb0 = mySagCalculation.theSagAtGivenTCalc.Hb0;
                    mySagCalculation.theInitialInstallCalc.Hb5 = mySagCalculation.theSagAtGivenTCalc.Hb5;
                    mySagCalculation.theInitialInstallCalc.Hbe = mySagCalculation.theSagAtGivenTCalc.Hbe;
                    mySagCalculation.theInitialInstallCalc.Hblb = mySagCalculation.theSagAtGivenTCalc.Hblb;
                    mySagCalculation.theInitialInstallCalc.Hbp = mySagCalculation.theSagAtGivenTCalc.Hbp;

                    mySagCalculation.theInitialInstallCalc.MaxIteration = mySagCalculation.theSagAtGivenTCalc.MaxIteration;
                    mySagCalculation.theInitialInstallCalc.Sag = mySagCalculation.theSagAtGivenTCalc.Sag;
                    // Copying TargetConvergence makes the convergence test in the final
                    // installation copy reflect the sag solve.
                    mySagCalculation.theInitialInstallCalc.TargetConvergence = mySagCalculation.theSagAtGivenTCalc.TargetConvergence;
                    mySagCalculation.theInitialInstallCalc.TotalTension = mySagCalculation.theSagAtGivenTCalc.TotalTension;

                    // Before-loading strains are reset to zero to match the zero start of the sag
                    // solve.
                    mySagCalculation.theInitialInstallCalc.valBfLoading.eam = 0;
                    mySagCalculation.theInitialInstallCalc.valBfLoading.eap = 0;
                    mySagCalculation.theInitialInstallCalc.valBfLoading.ebm = 0;
                    mySagCalculation.theInitialInstallCalc.valBfLoading.ebp = 0;
                    mySagCalculation.theInitialInstallCalc.valAftLoading.eam = mySagCalculation.theSagAtGivenTCalc.valAftLoading.eam;
                    mySagCalculation.theInitialInstallCalc.valAftLoading.eap = mySagCalculation.theSagAtGivenTCalc.valAftLoading.eap;
                    mySagCalculation.theInitialInstallCalc.valAftLoading.ebm = mySagCalculation.theSagAtGivenTCalc.valAftLoading.ebm;
                    mySagCalculation.theInitialInstallCalc.valAftLoading.ebp = mySagCalculation.theSagAtGivenTCalc.valAftLoading.ebp;

                    // Inclined geometry is copied only for positive inclination, and only the X, D
                    // and T pairs.
                    if (mySagCalculation.theConductor.Sinclination > 0)
                    {
                        mySagCalculation.theInitialInstallCalc.XL = mySagCalculation.theSagAtGivenTCalc.XL;
                        mySagCalculation.theInitialInstallCalc.XR = mySagCalculation.theSagAtGivenTCalc.XR;
                        mySagCalculation.theInitialInstallCalc.DL = mySagCalculation.theSagAtGivenTCalc.DL;
                        mySagCalculation.theInitialInstallCalc.DR = mySagCalculation.theSagAtGivenTCalc.DR;
                        mySagCalculation.theInitialInstallCalc.TL = mySagCalculation.theSagAtGivenTCalc.TL;
                        mySagCalculation.theInitialInstallCalc.TR = mySagCalculation.theSagAtGivenTCalc.TR;
                    }
                }
                // This preset weight stays only if the installation result did not converge. With
                // auto sagging it is the bare weight; otherwise it is the installation weather
                // case's effective weight.
                myModel.Conductor.OneCaseOfInstallation.InitialInstallation.effectiveWeight.Value = mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc;
                // The installation result is the first to feed the run's maxima, since this copy
                // records them.
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.InitialInstallation, mySagCalculation.theInitialInstallCalc, true);
                // stringing chart calcs
                performStringChartCalc();
                // After-load rows start from the installation after-loading strains.
                performAfterLoadCalc(myModel.Conductor.OneCaseOfInstallation.AfterLoadCalc, mySagCalculation.theInitialInstallCalc.valAftLoading);
                performKneePointAftInstallConditionCalc();
                // The ice weather case built above drives the wind-ice step.
                performWindIceCalc(IceWethcaseLocal);
                if (myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc != null)
                {
                    // The Iteration test here repeats the one inside performAfterLoadCalc.
                    if (myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.Iteration > 0)
                    {
                        // This second after-load table starts from the strains after wind-and-ice
                        // loading, so it needs performWindIceCalc to have run first.
                        performAfterLoadCalc(myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc, mySagCalculation.theWindandIceLoadSagCalc.valAftLoading);
                    }
                }
                performTempAtMaxSagCalc();
                // Sag at a given operating temperature with bare weight, starting from the
                // installation strains, er and H. recordMaxValue is false for this case and the
                // next two.
                if (myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps != null && myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.Iteration > 0)
                {
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.TC;
                    mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                    mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.Iteration;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                    myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps, mySagCalculation.theSagAtGivenTCalc, false);
                }
                if (myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature != null && myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.Iteration > 0)
                {
                    // TC comes from the row's Rated Op Temp (C) column minus one, e.g. 200 gives
                    // 199. This block sets no effective weight, so the solve uses whatever weight
                    // earlier steps last left on theSagAtGivenTCalc.
                    mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(condtrDataRow["Rated Op Temp (C)"]) - 1;
                    myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.TC = mySagCalculation.theSagAtGivenTCalc.TC;
                    mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                    mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.Iteration;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                    mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                    myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature, mySagCalculation.theSagAtGivenTCalc, false);
                }
                if (myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature != null && myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.Iteration > 0)
                {
                    // Uses MaxOperTempr from the conductor setup. Neither er nor effective weight
                    // is set here; both are taken as earlier blocks left them on the shared calc.
                    mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.ConductorProperty.MaxOperTempr;
                    myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.TC = mySagCalculation.theSagAtGivenTCalc.TC;
                    mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                    mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.Iteration;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                    myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                    copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature, mySagCalculation.theSagAtGivenTCalc, false);
                }
                // Creep comes last because it reads the wind-ice after-loading strains stored on
                // the model.
                performCreep();

            }
            finally
            {
                // Runs even when a step throws, so the log file is released. The model is returned
                // only on normal completion; an exception propagates after this block.
                LoggerWriter.Flush();
                LoggerWriter.Close();
            }
            return myModel;
        }
        
        /// <summary>
        /// The same calculation as performCalc, with these differences: the conductor row is
        /// fetched by a parameterised SQL CE query on every call and is not cached, and a row count
        /// other than one closes the log and returns null. TW scaling is not applied, the stringing
        /// chart step is not run, and the log is closed at the end of the method rather than in a
        /// finally block.
        /// </summary>
        public DORVINEXSagCalc performCalc_orig(DORVINEXSagCalc modelin)
        {
            myModel = modelin;
            LogFileOutFullPath = modelin.OutputDirectory;
            if (!Directory.Exists(LogFileOutFullPath))
                Directory.CreateDirectory(LogFileOutFullPath);
            LogFileOutFullPath += Path.DirectorySeparatorChar;
            // hh is a 12-hour clock, so runs twelve hours apart at the same clock time produce the
            // same name and append to one file.
            LogFileOutFullPath = LogFileOutFullPath + DateTime.Now.ToString("MM.dd.yyyy.hh.mm.ss") + ".log";
            LoggerWriter = new StreamWriter(LogFileOutFullPath, true);
            mySagCalculation = new CalcHaHbH(LoggerWriter);

            String sqlStatement = "select * from ConductorProperty where [ConcantenatedConductorName]=@testnam";
            SqlCeCommand sqcmd = new SqlCeCommand(sqlStatement, coductorDB);
            sqcmd.Parameters.Add("@testnam", SqlDbType.NVarChar);
            SqlCeDataAdapter sqladp = new SqlCeDataAdapter(sqcmd);
            SqlCeCommandBuilder cmdBuilder = new SqlCeCommandBuilder(sqladp);
            DataTable dtTable = new DataTable();
            // The parameter value is set after the adapter is built; Fill reads it when it
            // executes the command.
            sqcmd.Parameters["@testnam"].Value = myModel.Conductor.Name.Trim();
            sqladp.Fill(dtTable);
            // Zero matches and several matches both abort the run, and the log file is closed
            // first.
            if (dtTable.Rows.Count != 1)
            {
                LoggerWriter.Close();
                return null;
            }
            // A local row serves every property read below; condtrDataRow is not updated by this
            // method.
            DataRow drw = dtTable.Rows[0];

            mySagCalculation.theConductor.Name = myModel.Conductor.Name;
            if (myModel.Conductor.ConductorProperty == null)
            {
                myModel.Conductor.ConductorProperty = new ConductorProperty();
            }
            // No TW scaling follows any of these reads, so area, diameter, RTS and weight stay at
            // the row values.
            mySagCalculation.theConductor.AConductorArea = Convert.ToDouble(drw["TotalArea_in2"]);
            myModel.Conductor.ConductorProperty.AConductorArea = mySagCalculation.theConductor.AConductorArea;
            mySagCalculation.theConductor.OutsideDiameter = Convert.ToDouble(drw["NominalOd_in"]);
            myModel.Conductor.ConductorProperty.OutsieDiameter = mySagCalculation.theConductor.OutsideDiameter;
            myModel.Conductor.ConductorProperty.Name = mySagCalculation.theConductor.Name;
            mySagCalculation.theConductor.RTSUltimateTension = Convert.ToDouble(drw["TotalRTS_lbf"]);
            myModel.Conductor.ConductorProperty.RTSUltimateTension = mySagCalculation.theConductor.RTSUltimateTension;
            // The same rule as performCalc: one below MaxOpTemp_C, with a fallback to 60 at zero
            // or below.
            myModel.Conductor.ConductorProperty.MaxOperTempr = Convert.ToDouble(drw["MaxOpTemp_C"]) - 1;
            if (myModel.Conductor.ConductorProperty.MaxOperTempr <= 0)
                myModel.Conductor.ConductorProperty.MaxOperTempr = 60;
            mySagCalculation.theConductor.Sspan = myModel.InstallCondition.Sspan;

            mySagCalculation.theConductor.Sinclination = myModel.InstallCondition.Sincline;

            mySagCalculation.theConductor.TR_RefT = Convert.ToDouble(drw["WireFileRefTemp_C"]);
            myModel.Conductor.ConductorProperty.TR_RefT = mySagCalculation.theConductor.TR_RefT;
            myModel.Conductor.TR_RefT = mySagCalculation.theConductor.TR_RefT;
            // The same division by 1000 as performCalc, without doubling.
            mySagCalculation.theConductor.wUnitWeight = Convert.ToDouble(drw["TotalNominalWeight_lbpkft"]) / 1000.0;
            myModel.Conductor.ConductorProperty.wUnitWeight = mySagCalculation.theConductor.wUnitWeight;
            mySagCalculation.theConductor.outerStrand.a0 = Convert.ToDouble(drw["A0_PSI"]);
            if (myModel.Conductor.ConductorProperty.OuterStrand == null)
            {
                myModel.Conductor.ConductorProperty.OuterStrand = new ConductorPropertyOuterStrand();
                myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial = new ConductorPropertyOuterStrandStreeStrainPolyNomial();
            }
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a0 = mySagCalculation.theConductor.outerStrand.a0;
            mySagCalculation.theConductor.outerStrand.a1 = Convert.ToDouble(drw["A1_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a1 = mySagCalculation.theConductor.outerStrand.a1;
            mySagCalculation.theConductor.outerStrand.a2 = Convert.ToDouble(drw["A2_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a2 = mySagCalculation.theConductor.outerStrand.a2;
            mySagCalculation.theConductor.outerStrand.a3 = Convert.ToDouble(drw["A3_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a3 = mySagCalculation.theConductor.outerStrand.a3;
            mySagCalculation.theConductor.outerStrand.a4 = Convert.ToDouble(drw["A4_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a4 = mySagCalculation.theConductor.outerStrand.a4;
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a5 = mySagCalculation.theConductor.outerStrand.a5;
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.a6 = mySagCalculation.theConductor.outerStrand.a6;
            mySagCalculation.theConductor.outerStrand.EfinalModulusElasticity = Convert.ToDouble(drw["FinalElasticityAL_psiNet"]);
            myModel.Conductor.ConductorProperty.OuterStrand.EfinalModulusElasticity = mySagCalculation.theConductor.outerStrand.EfinalModulusElasticity;
            myModel.Conductor.ConductorProperty.OuterStrand.CTE = Convert.ToDouble(drw["ThermalExpansionAL_F"]);
            // The same 9/5 and 100 scaling as performCalc.
            mySagCalculation.theConductor.outerStrand.CTE = 100.0 * (myModel.Conductor.ConductorProperty.OuterStrand.CTE * 9 / 5);
            myModel.Conductor.ConductorProperty.OuterStrand.CTEC = mySagCalculation.theConductor.outerStrand.CTE;
            myModel.Conductor.ConductorProperty.OuterStrand.OuterStrandArea = Convert.ToDouble(drw["AreaAL_in2"]);
            mySagCalculation.theConductor.outerStrand.c0 = Convert.ToDouble(drw["C0_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c0 = mySagCalculation.theConductor.outerStrand.c0;
            mySagCalculation.theConductor.outerStrand.c1 = Convert.ToDouble(drw["C1_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c1 = mySagCalculation.theConductor.outerStrand.c1;
            mySagCalculation.theConductor.outerStrand.c2 = Convert.ToDouble(drw["C2_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c2 = mySagCalculation.theConductor.outerStrand.c2;
            mySagCalculation.theConductor.outerStrand.c3 = Convert.ToDouble(drw["C3_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c3 = mySagCalculation.theConductor.outerStrand.c3;
            mySagCalculation.theConductor.outerStrand.c4 = Convert.ToDouble(drw["C4_PSI"]);
            myModel.Conductor.ConductorProperty.OuterStrand.StreeStrainPolyNomial.c4 = mySagCalculation.theConductor.outerStrand.c4;

            if (myModel.Conductor.ConductorProperty.CoreStrand == null)
            {
                myModel.Conductor.ConductorProperty.CoreStrand = new ConductorPropertyCoreStrand();
                myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial = new ConductorPropertyCoreStrandStreeStrainPolyNomial();
            }
            mySagCalculation.theConductor.coreStrand.b0 = Convert.ToDouble(drw["B0_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b0 = mySagCalculation.theConductor.coreStrand.b0;
            mySagCalculation.theConductor.coreStrand.b1 = Convert.ToDouble(drw["B1_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b1 = mySagCalculation.theConductor.coreStrand.b1;
            mySagCalculation.theConductor.coreStrand.b2 = Convert.ToDouble(drw["B2_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b2 = mySagCalculation.theConductor.coreStrand.b2;
            mySagCalculation.theConductor.coreStrand.b3 = Convert.ToDouble(drw["B3_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b3 = mySagCalculation.theConductor.coreStrand.b3;
            mySagCalculation.theConductor.coreStrand.b4 = Convert.ToDouble(drw["B4_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b4 = mySagCalculation.theConductor.coreStrand.b4;
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b5 = mySagCalculation.theConductor.coreStrand.b5;
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.b6 = mySagCalculation.theConductor.coreStrand.b6;
            mySagCalculation.theConductor.coreStrand.EfinalModulusElasticity = Convert.ToDouble(drw["FinalElasticityCore_psiNet"]);
            myModel.Conductor.ConductorProperty.CoreStrand.EfinalModulusElasticity = mySagCalculation.theConductor.coreStrand.EfinalModulusElasticity;
            myModel.Conductor.ConductorProperty.CoreStrand.CTE = Convert.ToDouble(drw["ThermalExpansionCore_F"]);
            mySagCalculation.theConductor.coreStrand.CTE = 100.0 * (myModel.Conductor.ConductorProperty.CoreStrand.CTE * 9 / 5);
            myModel.Conductor.ConductorProperty.CoreStrand.CTEC = mySagCalculation.theConductor.coreStrand.CTE;
            myModel.Conductor.ConductorProperty.CoreStrand.CoreStrandArea = Convert.ToDouble(drw["AreaCore_in2"]);
            mySagCalculation.theConductor.coreStrand.d0 = Convert.ToDouble(drw["D0_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d0 = mySagCalculation.theConductor.coreStrand.d0;
            mySagCalculation.theConductor.coreStrand.d1 = Convert.ToDouble(drw["D1_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d1 = mySagCalculation.theConductor.coreStrand.d1;
            mySagCalculation.theConductor.coreStrand.d2 = Convert.ToDouble(drw["D2_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d2 = mySagCalculation.theConductor.coreStrand.d2;
            mySagCalculation.theConductor.coreStrand.d3 = Convert.ToDouble(drw["D3_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d3 = mySagCalculation.theConductor.coreStrand.d3;
            mySagCalculation.theConductor.coreStrand.d4 = Convert.ToDouble(drw["D4_PSI"]);
            myModel.Conductor.ConductorProperty.CoreStrand.StreeStrainPolyNomial.d4 = mySagCalculation.theConductor.coreStrand.d4;

            var autoSagCrVec = new List<CalcHaHbH.AutoSagginCriteria>();
            // installation condition
            mySagCalculation.theInitialInstallCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.InitialInstallation.Iteration;
            mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.InitialInstallation.Iteration;
            var InstallWethcaseLocal = new CalcHaHbH.WeatherCase();
            installAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
            autoSagCrVec.Add(installAutoSagCr);
            installAutoSagCr.theWeatherCase = InstallWethcaseLocal;
            copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase, InstallWethcaseLocal);
            installAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS;
            mySagCalculation.theInitialInstallCalc.TC = installAutoSagCr.theWeatherCase.WireTempT;
            mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = installAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
            // convertTtlTesnToHrzn needs the RTS and span set above, as in performCalc.
            mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(installAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
            myModel.Conductor.OneCaseOfInstallation.InitialInstallation.H.Value = mySagCalculation.theInitialInstallCalc.H;
            mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
            installAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
            //Preparing output for installation calc
            myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult = new AllCalculationType();
            copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult, mySagCalculation.theInitialInstallCalc, false);

            //Create a cal object for Wi auto sag cri
            var IceWethcaseLocal = new CalcHaHbH.WeatherCase();
            IceAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
            autoSagCrVec.Add(IceAutoSagCr);
            IceAutoSagCr.theWeatherCase = IceWethcaseLocal;
            copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase, IceWethcaseLocal);
            IceAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS;

            var LowTempWethcaseLocal = new CalcHaHbH.WeatherCase();
            LowTempAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
            autoSagCrVec.Add(LowTempAutoSagCr);
            LowTempAutoSagCr.theWeatherCase = LowTempWethcaseLocal;
            copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase, LowTempWethcaseLocal);
            LowTempAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS;


            var HighTempWethcaseLocal = new CalcHaHbH.WeatherCase();
            HighTempAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
            autoSagCrVec.Add(HighTempAutoSagCr);
            HighTempAutoSagCr.theWeatherCase = HighTempWethcaseLocal;
            copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase, HighTempWethcaseLocal);
            HighTempAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS;

            var GustWethcaseLocal = new CalcHaHbH.WeatherCase();
            GustAutoSagCr = new CalcHaHbH.AutoSagginCriteria();
            autoSagCrVec.Add(GustAutoSagCr);
            GustAutoSagCr.theWeatherCase = GustWethcaseLocal;
            copyModelWeatherToCalc(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase, GustWethcaseLocal);
            GustAutoSagCr.PcntRTS = myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS;

            // The same auto-sagging sequence as performCalc: four more criterion solves on the
            // shared installation calc, a tolerance check, and then a controlling choice.
            if (myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.UseAutoSagging.Contains("Yes"))
            {
                //Create a cal object for Low Temp auto sag cri;
                mySagCalculation.theInitialInstallCalc.TC = LowTempAutoSagCr.theWeatherCase.WireTempT;
                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = LowTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(LowTempAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                LowTempAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult = new AllCalculationType();
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                //Create a cal object for High Temp auto sag cri;
                mySagCalculation.theInitialInstallCalc.TC = HighTempAutoSagCr.theWeatherCase.WireTempT;
                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = HighTempAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(HighTempAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                HighTempAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult = new AllCalculationType();
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                //Create a cal object for Gust auto sag cri;
                mySagCalculation.theInitialInstallCalc.TC = GustAutoSagCr.theWeatherCase.WireTempT;
                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = GustAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(GustAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                GustAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult = new AllCalculationType();
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                //Create a cal object for WI auto sag cri;
                mySagCalculation.theInitialInstallCalc.TC = IceAutoSagCr.theWeatherCase.WireTempT;
                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = IceAutoSagCr.theWeatherCase.calculateEffectiveWindAndIceLoad(mySagCalculation.theConductor.OutsideDiameter, mySagCalculation.theConductor.wUnitWeight);
                mySagCalculation.theInitialInstallCalc.H = convertTtlTesnToHrzn(IceAutoSagCr.PcntRTS, mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc);
                mySagCalculation.theInitialInstallCalc.DoCalcInitialInstallationEa();
                IceAutoSagCr.eR = mySagCalculation.theInitialInstallCalc.er;
                myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult = new AllCalculationType();
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult, mySagCalculation.theInitialInstallCalc, false);

                mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                mySagCalculation.theInitialInstallCalc.TC = installAutoSagCr.theWeatherCase.WireTempT;
                double toleranceValue = 0.00005;
                bool checkpcnt1 = false;
                bool checkpcnt2 = false;
                bool checkpcnt3 = false;
                bool checkpcnt4 = false;
                bool checkpcnt5 = false;
                if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS) <= toleranceValue)
                {
                    checkpcnt1 = true;
                }
                if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS) <= toleranceValue)
                {
                    checkpcnt2 = true;
                }
                if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS) <= toleranceValue)
                {
                    checkpcnt3 = true;
                }
                if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS) <= toleranceValue)
                {
                    checkpcnt4 = true;
                }
                if (Math.Abs(myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.CalcResult.currentPcentRTS - myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS) <= toleranceValue)
                {
                    checkpcnt5 = true;
                }
                //To find the greated convergence limit among all the auto sagging criteria

                if (checkpcnt1 && checkpcnt2 && checkpcnt4 && checkpcnt5 && checkpcnt3)
                {
                    double maxConvErNum = autoSagCrVec.Max(autosagcri => autosagcri.eR);
                    if (installAutoSagCr.eR >= maxConvErNum)
                    {
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = InstallWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();
                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = installAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = installAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.IsControlling = 1;
                    }
                    else if (LowTempAutoSagCr.eR >= maxConvErNum)
                    {
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = LowTempWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = LowTempAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = LowTempAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.IsControlling = 1;
                    }
                    else if (HighTempAutoSagCr.eR >= maxConvErNum)
                    {
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = HighTempWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = HighTempAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = HighTempAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.IsControlling = 1;
                    }
                    else if (GustAutoSagCr.eR >= maxConvErNum)
                    {
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = GustWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = GustAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = GustAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.IsControlling = 1;

                    }
                    else if (IceAutoSagCr.eR >= maxConvErNum)
                    {
                        mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = IceWethcaseLocal;
                        CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                        strainAndLoad_using_installweathdcase.eam = 0.0;
                        strainAndLoad_using_installweathdcase.eap = 0.0;
                        strainAndLoad_using_installweathdcase.ebm = 0.0;
                        strainAndLoad_using_installweathdcase.ebp = 0.0;
                        mySagCalculation.theInitialInstallCalc.er = IceAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.er = IceAutoSagCr.eR;
                        mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                        mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                        mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                        mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                        myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.IsControlling = 1;
                    }
                }
                else
                {
                    // The fallback uses the ice criterion and marks its description, as in
                    // performCalc.
                    mySagCalculation.theInitialInstallCalc.dominatedWeatherCase = IceWethcaseLocal;
                    CalcHaHbH.StrainLoadingValue strainAndLoad_using_installweathdcase = new CalcHaHbH.StrainLoadingValue();

                    strainAndLoad_using_installweathdcase.eam = 0.0;
                    strainAndLoad_using_installweathdcase.eap = 0.0;
                    strainAndLoad_using_installweathdcase.ebm = 0.0;
                    strainAndLoad_using_installweathdcase.ebp = 0.0;
                    mySagCalculation.theInitialInstallCalc.er = IceAutoSagCr.eR;
                    mySagCalculation.theSagAtGivenTCalc.er = IceAutoSagCr.eR;
                    mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(strainAndLoad_using_installweathdcase);
                    mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = myModel.Conductor.ConductorProperty.wUnitWeight;
                    mySagCalculation.theSagAtGivenTCalc.TC = mySagCalculation.theInitialInstallCalc.TC;
                    mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.IsControlling = 1;
                    myModel.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.Description = "Wind Ice Defaulted";
                }
                //Preparing output for installation calc
                mySagCalculation.theInitialInstallCalc.ea = mySagCalculation.theSagAtGivenTCalc.ea;
                mySagCalculation.theInitialInstallCalc.eaT = mySagCalculation.theSagAtGivenTCalc.eaT;
                mySagCalculation.theInitialInstallCalc.eb = mySagCalculation.theSagAtGivenTCalc.eb;
                mySagCalculation.theInitialInstallCalc.ebT = mySagCalculation.theSagAtGivenTCalc.ebT;
                mySagCalculation.theInitialInstallCalc.eS = mySagCalculation.theSagAtGivenTCalc.eS;

                mySagCalculation.theInitialInstallCalc.H = mySagCalculation.theSagAtGivenTCalc.H;
                //Added to enable Knee-point Calcs
                mySagCalculation.theInitialInstallCalc.Ha0 = mySagCalculation.theSagAtGivenTCalc.Ha0;
                mySagCalculation.theInitialInstallCalc.Ha5 = mySagCalculation.theSagAtGivenTCalc.Ha5;
                mySagCalculation.theInitialInstallCalc.Hae = mySagCalculation.theSagAtGivenTCalc.Hae;
                mySagCalculation.theInitialInstallCalc.Halb = mySagCalculation.theSagAtGivenTCalc.Halb;
                mySagCalculation.theInitialInstallCalc.Hap = mySagCalculation.theSagAtGivenTCalc.Hap;
                mySagCalculation.theInitialInstallCalc.Hb0 = mySagCalculation.theSagAtGivenTCalc.Hb0;
                mySagCalculation.theInitialInstallCalc.Hb5 = mySagCalculation.theSagAtGivenTCalc.Hb5;
                mySagCalculation.theInitialInstallCalc.Hbe = mySagCalculation.theSagAtGivenTCalc.Hbe;
                mySagCalculation.theInitialInstallCalc.Hblb = mySagCalculation.theSagAtGivenTCalc.Hblb;
                mySagCalculation.theInitialInstallCalc.Hbp = mySagCalculation.theSagAtGivenTCalc.Hbp;

                mySagCalculation.theInitialInstallCalc.MaxIteration = mySagCalculation.theSagAtGivenTCalc.MaxIteration;
                mySagCalculation.theInitialInstallCalc.Sag = mySagCalculation.theSagAtGivenTCalc.Sag;
                mySagCalculation.theInitialInstallCalc.TargetConvergence = mySagCalculation.theSagAtGivenTCalc.TargetConvergence;
                mySagCalculation.theInitialInstallCalc.TotalTension = mySagCalculation.theSagAtGivenTCalc.TotalTension;

                mySagCalculation.theInitialInstallCalc.valBfLoading.eam = 0;
                mySagCalculation.theInitialInstallCalc.valBfLoading.eap = 0;
                mySagCalculation.theInitialInstallCalc.valBfLoading.ebm = 0;
                mySagCalculation.theInitialInstallCalc.valBfLoading.ebp = 0;
                mySagCalculation.theInitialInstallCalc.valAftLoading.eam = mySagCalculation.theSagAtGivenTCalc.valAftLoading.eam;
                mySagCalculation.theInitialInstallCalc.valAftLoading.eap = mySagCalculation.theSagAtGivenTCalc.valAftLoading.eap;
                mySagCalculation.theInitialInstallCalc.valAftLoading.ebm = mySagCalculation.theSagAtGivenTCalc.valAftLoading.ebm;
                mySagCalculation.theInitialInstallCalc.valAftLoading.ebp = mySagCalculation.theSagAtGivenTCalc.valAftLoading.ebp;

                if (mySagCalculation.theConductor.Sinclination > 0)
                {
                    mySagCalculation.theInitialInstallCalc.XL = mySagCalculation.theSagAtGivenTCalc.XL;
                    mySagCalculation.theInitialInstallCalc.XR = mySagCalculation.theSagAtGivenTCalc.XR;
                    mySagCalculation.theInitialInstallCalc.DL = mySagCalculation.theSagAtGivenTCalc.DL;
                    mySagCalculation.theInitialInstallCalc.DR = mySagCalculation.theSagAtGivenTCalc.DR;
                    mySagCalculation.theInitialInstallCalc.TL = mySagCalculation.theSagAtGivenTCalc.TL;
                    mySagCalculation.theInitialInstallCalc.TR = mySagCalculation.theSagAtGivenTCalc.TR;
                }
            }

            // This preset weight is kept only if the installation result did not converge.
            myModel.Conductor.OneCaseOfInstallation.InitialInstallation.effectiveWeight.Value = mySagCalculation.theInitialInstallCalc.effectiveWeightForCalc;
            copycalcToModel(myModel.Conductor.OneCaseOfInstallation.InitialInstallation, mySagCalculation.theInitialInstallCalc, true);
            // No stringing chart is computed in this flow, so StringingChartOutout is left
            // unchanged and the shared sag calc is not pre-seeded before the after-load table.
            performAfterLoadCalc(myModel.Conductor.OneCaseOfInstallation.AfterLoadCalc, mySagCalculation.theInitialInstallCalc.valAftLoading);
            performKneePointAftInstallConditionCalc();
            performWindIceCalc(IceWethcaseLocal);

            if (myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc != null)
            {
                if (myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.Iteration > 0)
                {
                    // Starts from the wind-and-ice after-loading strains, so it follows
                    // performWindIceCalc.
                    performAfterLoadCalc(myModel.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc, mySagCalculation.theWindandIceLoadSagCalc.valAftLoading);
                }
            }
            performTempAtMaxSagCalc();
            if (myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps != null && myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.Iteration > 0)
            {
                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc = mySagCalculation.theConductor.wUnitWeight;
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.TC;
                mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.Iteration;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtPeakOperatingAmps, mySagCalculation.theSagAtGivenTCalc, false);
            }
            if (myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature != null && myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.Iteration > 0)
            {
                // TC comes from the query row's Rated Op Temp (C) minus one.
                mySagCalculation.theSagAtGivenTCalc.TC = Convert.ToDouble(drw["Rated Op Temp (C)"]) - 1;
                myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.TC = mySagCalculation.theSagAtGivenTCalc.TC;
                mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.Iteration;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theSagAtGivenTCalc.er = mySagCalculation.theInitialInstallCalc.er;
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();

                myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtRatedOperatingTemperature, mySagCalculation.theSagAtGivenTCalc, false);
            }
            if (myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature != null && myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.Iteration > 0)
            {
                mySagCalculation.theSagAtGivenTCalc.TC = myModel.Conductor.ConductorProperty.MaxOperTempr;
                myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.TC = mySagCalculation.theSagAtGivenTCalc.TC;
                mySagCalculation.theSagAtGivenTCalc.H = mySagCalculation.theInitialInstallCalc.H;
                mySagCalculation.theSagAtGivenTCalc.MaxIteration = (int)myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.Iteration;
                mySagCalculation.theSagAtGivenTCalc.InitBeforeLoadCondition(mySagCalculation.theInitialInstallCalc.valAftLoading);
                mySagCalculation.theSagAtGivenTCalc.DoCalcSagAtGivenT();
                myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature.effectiveWeight.Value = mySagCalculation.theSagAtGivenTCalc.effectiveWeightForCalc;
                copycalcToModel(myModel.Conductor.OneCaseOfInstallation.SagAtMaxOperatingTemperature, mySagCalculation.theSagAtGivenTCalc, false);
            }
            // Creep runs last, reading the wind-ice strains the earlier step stored on the model.
            performCreep();

            // Flush and close happen here only when the method reaches its end normally.
            LoggerWriter.Flush();
            LoggerWriter.Close();
            return myModel;
        }
        #endregion
    }

}
