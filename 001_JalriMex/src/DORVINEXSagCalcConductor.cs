namespace JalriMex {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class AfterLoadCalculationType {
        
        private AfterLoadCalculationTypeAfterLoadCalcInput afterLoadCalcInputField;
        
        private AllCalculationType[] afterLoadCalcOutputField;
        
        public AfterLoadCalculationTypeAfterLoadCalcInput AfterLoadCalcInput {
            get {
                return this.afterLoadCalcInputField;
            }
            set {
                this.afterLoadCalcInputField = value;
            }
        }

        private short mItemsCnt;

        public short ItemsCnt {
            get { return this.mItemsCnt; }
            set { this.mItemsCnt = value; } }

        private AllCalculationType mFinalCalc;

        public AllCalculationType FinalCalc {
            get { return this.mFinalCalc; }
            set { this.mFinalCalc = value; } }
        
        [System.Xml.Serialization.XmlElementAttribute("AfterLoadCalcOutput")]
        public AllCalculationType[] AfterLoadCalcOutput {
            get {
                return this.afterLoadCalcOutputField;
            }
            set {
                this.afterLoadCalcOutputField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class AfterLoadCalculationTypeAfterLoadCalcInput {
        
        private decimal startTemperatureField;
        
        private decimal endTemperatureField;
        
        private decimal temperatuteStepField;
        
        private int iterationField;
        
        public decimal StartTemperature {
            get {
                return this.startTemperatureField;
            }
            set {
                this.startTemperatureField = value;
            }
        }
        
        public decimal EndTemperature {
            get {
                return this.endTemperatureField;
            }
            set {
                this.endTemperatureField = value;
            }
        }
        
        public decimal TemperatuteStep {
            get {
                return this.temperatuteStepField;
            }
            set {
                this.temperatuteStepField = value;
            }
        }
        
        public int Iteration {
            get {
                return this.iterationField;
            }
            set {
                this.iterationField = value;
            }
        }
        
        private decimal[] TempListfield;
        public decimal[] TempList
        {
            get
            {
                return TempListfield;
            }
            set
            {
                TempListfield = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductor {
        
        private string nameField;
        
        private string discriptionField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallation oneCaseOfInstallationField;
        
        private ConductorProperty conductorPropertyField;
        
        public string Name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        public string Discription {
            get {
                return this.discriptionField;
            }
            set {
                this.discriptionField = value;
            }
        }
        
        private double tR_RefTField;

        public DORVINEXSagCalcConductor()
        {
            tR_RefTField = 0;
        }

        public double TR_RefT {
            get {
                return this.tR_RefTField;
            }
            set {
                this.tR_RefTField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallation OneCaseOfInstallation {
            get {
                return this.oneCaseOfInstallationField;
            }
            set {
                this.oneCaseOfInstallationField = value;
            }
        }
        
        public ConductorProperty ConductorProperty {
            get {
                return this.conductorPropertyField;
            }
            set {
                this.conductorPropertyField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallation {
        
        private AllCalculationType initialInstallationField;
        
        private AllCalculationType kneePointAfterInitialInstallationField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag windIceAndColdTSagField;
        
        private AllCalculationType temperatureAtMaxSagCalculationField;
        
        private AllCalculationType sagAtPeakOperatingAmpsField;
        
        private AllCalculationType sagAtRatedOperatingTemperatureField;
        
        private AllCalculationType sagAtMaxOperatingTemperatureField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationAfterLoadCalc afterLoadCalcField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationAfterWindIceLoadCalc afterWindIceLoadCalcField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationYearCreepCalc yearCreepCalcField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalc stringingChartCalcField;
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationAutoSaggingCriteria autoSaggingCriteriaField;
        
        private double maxEsField;
        
        private double maxHField;
        
        private double maxSagField;
        
        public AllCalculationType InitialInstallation {
            get {
                return this.initialInstallationField;
            }
            set {
                this.initialInstallationField = value;
            }
        }
        
        public AllCalculationType KneePointAfterInitialInstallation {
            get {
                return this.kneePointAfterInitialInstallationField;
            }
            set {
                this.kneePointAfterInitialInstallationField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag WindIceAndColdTSag {
            get {
                return this.windIceAndColdTSagField;
            }
            set {
                this.windIceAndColdTSagField = value;
            }
        }

        public AllCalculationType TemperatureAtMaxSagCalculation {
            get {
                return this.temperatureAtMaxSagCalculationField;
            }
            set {
                this.temperatureAtMaxSagCalculationField = value;
            }
        }

        public AllCalculationType SagAtPeakOperatingAmps {
            get {
                return this.sagAtPeakOperatingAmpsField;
            }
            set {
                this.sagAtPeakOperatingAmpsField = value;
            }
        }

        public AllCalculationType SagAtRatedOperatingTemperature {
            get {
                return this.sagAtRatedOperatingTemperatureField;
            }
            set {
                this.sagAtRatedOperatingTemperatureField = value;
            }
        }

        public AllCalculationType SagAtMaxOperatingTemperature {
            get {
                return this.sagAtMaxOperatingTemperatureField;
            }
            set {
                this.sagAtMaxOperatingTemperatureField = value;
            }
        }

        public DORVINEXSagCalcConductorOneCaseOfInstallationAfterLoadCalc AfterLoadCalc {
            get {
                return this.afterLoadCalcField;
            }
            set {
                this.afterLoadCalcField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationAfterWindIceLoadCalc AfterWindIceLoadCalc {
            get {
                return this.afterWindIceLoadCalcField;
            }
            set {
                this.afterWindIceLoadCalcField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationYearCreepCalc YearCreepCalc {
            get {
                return this.yearCreepCalcField;
            }
            set {
                this.yearCreepCalcField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalc StringingChartCalc {
            get {
                return this.stringingChartCalcField;
            }
            set {
                this.stringingChartCalcField = value;
            }
        }
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationAutoSaggingCriteria AutoSaggingCriteria {
            get {
                return this.autoSaggingCriteriaField;
            }
            set {
                this.autoSaggingCriteriaField = value;
            }
        }
        
        public double MaxEs {
            get {
                return this.maxEsField;
            }
            set {
                this.maxEsField = value;
            }
        }
        
        public double MaxH {
            get {
                return this.maxHField;
            }
            set {
                this.maxHField = value;
            }
        }
        
        public double MaxSag {
            get {
                return this.maxSagField;
            }
            set {
                this.maxSagField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag : AllCalculationType {

        private double iceTinField;
        
        private double wiField;
        
        private double vwmphField;
        
        private double wwField;
        
        private double wwiField;
        
        private double dIcedensityField;
        
        private double knescField;
        
        private AllCalculationType kneeePointAfterWindIceLoadField;
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag() {
            this.iceTinField = 0;
            this.wiField = 0;
            this.vwmphField = 0;
            this.wwField = 0;
            this.wwiField = 0;
            this.dIcedensityField = 0;
            this.knescField = 0;
        }

        public double iceTin {
            get {
                return this.iceTinField;
            }
            set {
                this.iceTinField = value;
            }
        }
        
        public double wi {
            get {
                return this.wiField;
            }
            set {
                this.wiField = value;
            }
        }
        
        public double Vwmph {
            get {
                return this.vwmphField;
            }
            set {
                this.vwmphField = value;
            }
        }
        
        public double Ww {
            get {
                return this.wwField;
            }
            set {
                this.wwField = value;
            }
        }
        
        public double Wwi {
            get {
                return this.wwiField;
            }
            set {
                this.wwiField = value;
            }
        }
        
        public double dIcedensity {
            get {
                return this.dIcedensityField;
            }
            set {
                this.dIcedensityField = value;
            }
        }
        
        public double Knesc {
            get {
                return this.knescField;
            }
            set {
                this.knescField = value;
            }
        }
        
        public AllCalculationType KneeePointAfterWindIceLoad {
            get {
                return this.kneeePointAfterWindIceLoadField;
            }
            set {
                this.kneeePointAfterWindIceLoadField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationAfterLoadCalc : AfterLoadCalculationType {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationAfterWindIceLoadCalc : AfterLoadCalculationType {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationYearCreepCalc {
        
        private decimal creepTemperatureField;
        
        private double creepAField;
        
        private double creepbField;
        
        private int iterationField;
        
        private LoadingValue afterTenYearCreepField;
        
        private CreepYearType fiveYrCreepField;
        
        private CreepYearType tenYrCreepField;
        
        private CreepYearType fiftenYrCreepField;
        
        private CreepYearType twentyYrCreepField;
        
        private CreepYearType twentyFiveYrCreepField;
        
        private CreepYearType thirtyYrCreepField;
        
        public decimal CreepTemperature {
            get {
                return this.creepTemperatureField;
            }
            set {
                this.creepTemperatureField = value;
            }
        }
        
        public double CreepA {
            get {
                return this.creepAField;
            }
            set {
                this.creepAField = value;
            }
        }
        
        public double Creepb {
            get {
                return this.creepbField;
            }
            set {
                this.creepbField = value;
            }
        }
        
        public int Iteration {
            get {
                return this.iterationField;
            }
            set {
                this.iterationField = value;
            }
        }
        
        public LoadingValue AfterTenYearCreep {
            get {
                return this.afterTenYearCreepField;
            }
            set {
                this.afterTenYearCreepField = value;
            }
        }
        
        public CreepYearType FiveYrCreep {
            get {
                return this.fiveYrCreepField;
            }
            set {
                this.fiveYrCreepField = value;
            }
        }
        
        public CreepYearType TenYrCreep {
            get {
                return this.tenYrCreepField;
            }
            set {
                this.tenYrCreepField = value;
            }
        }
        
        public CreepYearType FiftenYrCreep {
            get {
                return this.fiftenYrCreepField;
            }
            set {
                this.fiftenYrCreepField = value;
            }
        }
        
        public CreepYearType TwentyYrCreep {
            get {
                return this.twentyYrCreepField;
            }
            set {
                this.twentyYrCreepField = value;
            }
        }
        
        public CreepYearType TwentyFiveYrCreep {
            get {
                return this.twentyFiveYrCreepField;
            }
            set {
                this.twentyFiveYrCreepField = value;
            }
        }
        
        public CreepYearType ThirtyYrCreep {
            get {
                return this.thirtyYrCreepField;
            }
            set {
                this.thirtyYrCreepField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalc {
        
        private DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalcStringingChartInput stringingChartInputField;
        
        private AllCalculationType[] stringingChartOutoutField;
        
        public DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalcStringingChartInput StringingChartInput {
            get {
                return this.stringingChartInputField;
            }
            set {
                this.stringingChartInputField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("StringingChartOutout")]
        public AllCalculationType[] StringingChartOutout {
            get {
                return this.stringingChartOutoutField;
            }
            set {
                this.stringingChartOutoutField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalcStringingChartInput {

        private decimal startTemperatureField;
        
        private decimal endTemperatureField;
        
        private decimal temperatuteStepField;
        
        private int iterationField;

        public double OrigWeight;

        public decimal StartTemperature {
            get {
                return this.startTemperatureField;
            }
            set {
                this.startTemperatureField = value;
            }
        }
        
        public decimal EndTemperature {
            get {
                return this.endTemperatureField;
            }
            set {
                this.endTemperatureField = value;
            }
        }
        
        public decimal TemperatuteStep {
            get {
                return this.temperatuteStepField;
            }
            set {
                this.temperatuteStepField = value;
            }
        }
        
        public int Iteration {
            get {
                return this.iterationField;
            }
            set {
                this.iterationField = value;
            }
        }
        
        private decimal[] TempListfield;
        public decimal[] TempList
        {
            get
            {
                return TempListfield;
            }
            set
            {
                TempListfield = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
    public partial class DORVINEXSagCalcConductorOneCaseOfInstallationAutoSaggingCriteria {
        
        private SingleAutoSaggingCriteriaType lowTemperatureField;
        
        private SingleAutoSaggingCriteriaType highTemperatureField;
        
        private SingleAutoSaggingCriteriaType iceLoadField;
        
        private SingleAutoSaggingCriteriaType gustLoadField;
        
        private SingleAutoSaggingCriteriaType installationField;
        
        private string useAutoSaggingField;
        
        public SingleAutoSaggingCriteriaType LowTemperature {
            get {
                return this.lowTemperatureField;
            }
            set {
                this.lowTemperatureField = value;
            }
        }
        
        public SingleAutoSaggingCriteriaType HighTemperature {
            get {
                return this.highTemperatureField;
            }
            set {
                this.highTemperatureField = value;
            }
        }
        
        public SingleAutoSaggingCriteriaType IceLoad {
            get {
                return this.iceLoadField;
            }
            set {
                this.iceLoadField = value;
            }
        }
        
        public SingleAutoSaggingCriteriaType GustLoad {
            get {
                return this.gustLoadField;
            }
            set {
                this.gustLoadField = value;
            }
        }
        
        public SingleAutoSaggingCriteriaType Installation {
            get {
                return this.installationField;
            }
            set {
                this.installationField = value;
            }
        }
        
        public string UseAutoSagging {
            get {
                return this.useAutoSaggingField;
            }
            set {
                this.useAutoSaggingField = value;
            }
        }
    }
}
