using System.Xml.Serialization;

namespace JalriMex {

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
[System.Xml.Serialization.XmlRootAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd", IsNullable=false)]
public partial class DORVINEXSagCalc {
    
    private string inputDirectoryField;

    private string inputDataXMLFileNameField;

    private string outputDirectoryField;

    private string outputDataXMLFileNameField;

    private DORVINEXSagCalcInstallCondition installConditionField;

    public string databasefilename;
    public bool DoYearsCreep;

    private DORVINEXSagCalcConductor conductorField;

    public string InputDirectory {
        get {
            return this.inputDirectoryField;
        }
        set {
            this.inputDirectoryField = value;
        }
    }
    
    public string InputDataXMLFileName {
        get {
            return this.inputDataXMLFileNameField;
        }
        set {
            this.inputDataXMLFileNameField = value;
        }
    }
    
    public string OutputDirectory {
        get {
            return this.outputDirectoryField;
        }
        set {
            this.outputDirectoryField = value;
        }
    }
    
    public string OutputDataXMLFileName {
        get {
            return this.outputDataXMLFileNameField;
        }
        set {
            this.outputDataXMLFileNameField = value;
        }
    }
    
    public DORVINEXSagCalcInstallCondition InstallCondition {
        get {
            return this.installConditionField;
        }
        set {
            this.installConditionField = value;
        }
    }
    
    public DORVINEXSagCalcConductor Conductor {
        get {
            return this.conductorField;
        }
        set {
            this.conductorField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class DORVINEXSagCalcInstallCondition {
    
    private double sspanField;
    
    private double sinclineField;
    
    public DORVINEXSagCalcInstallCondition() {
        this.sspanField = 0D;
        this.sinclineField = 0D;
    }
    
    public double Sspan {
        get {
            return this.sspanField;
        }
        set {
            this.sspanField = value;
        }
    }
    
    public double Sincline {
        get {
            return this.sinclineField;
        }
        set {
            this.sinclineField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class ConductorProperty {
    
    private string nameField;
    
    private double wUnitWeightField;
    
    private double aConductorAreaField;
    
    private double outsieDiameterField;

    private bool isTWField;
    
    private double rTSUltimateTensionField;
    
    private double maxOperTemprField;
    
    private double tR_RefTField;
    
    private ConductorPropertyOuterStrand outerStrandField;
    
    private ConductorPropertyCoreStrand coreStrandField;
    
    public ConductorProperty() {
        this.wUnitWeightField = 0D;
        this.aConductorAreaField = 0D;
        this.outsieDiameterField = 0D;
        this.rTSUltimateTensionField = 0D;
        this.maxOperTemprField = 0D;
        this.tR_RefTField = 0D;
        this.isTWField = false;
    }
    
    public string Name {
        get {
            return this.nameField;
        }
        set {
            this.nameField = value;
        }
    }
    
    public double wUnitWeight {
        get {
            return this.wUnitWeightField;
        }
        set {
            if (this.isTWField == true)
            {
                this.wUnitWeightField = (value * 2);
            }
            else 
            {
                this.wUnitWeightField = value;
            }
        }
    }
    
    public double AConductorArea {
        get {
            return this.aConductorAreaField;
        }
        set {
            if (this.isTWField == true)
            {
                this.aConductorAreaField = (value * 2);
            }
            else
            {
                this.aConductorAreaField = value;
            }
        }
    }
    
    public double OutsieDiameter {
        get {
            return this.outsieDiameterField;
        }
        set {
            if (this.isTWField == true)
            {
                this.outsieDiameterField = (value * 1.64);
            }
            else
            {
                this.outsieDiameterField = value;
            }
        }
    }

    public bool IsTW
    {
        get
        {
            return this.isTWField;
        }
        set
        {
            this.isTWField = value;
        }
    }

    public double RTSUltimateTension {
        get {
            return this.rTSUltimateTensionField;
        }
        set {
            if (this.isTWField == true)
            {
                this.rTSUltimateTensionField = (value * 2);
            }
            else
            {
                this.rTSUltimateTensionField = value;
            }
        }
    }
    
    public double MaxOperTempr {
        get {
            return this.maxOperTemprField;
        }
        set {
            this.maxOperTemprField = value;
        }
    }
    
    public double TR_RefT {
        get {
            return this.tR_RefTField;
        }
        set {
            this.tR_RefTField = value;
        }
    }
    
    public ConductorPropertyOuterStrand OuterStrand {
        get {
            return this.outerStrandField;
        }
        set {
            this.outerStrandField = value;
        }
    }
    
    public ConductorPropertyCoreStrand CoreStrand {
        get {
            return this.coreStrandField;
        }
        set {
            this.coreStrandField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class ConductorPropertyOuterStrand {
    
    private double efinalModulusElasticityField;
    
    private double cTEField;
    
    private double cTECField;
    
    private double outerStrandAreaField;
    
    private ConductorPropertyOuterStrandStreeStrainPolyNomial streeStrainPolyNomialField;
    
    public ConductorPropertyOuterStrand() {
        this.efinalModulusElasticityField = 0D;
        this.cTEField = 0D;
        this.cTECField = 0D;
        this.outerStrandAreaField = 0D;
    }
    
    public double EfinalModulusElasticity {
        get {
            return this.efinalModulusElasticityField;
        }
        set {
            this.efinalModulusElasticityField = value;
        }
    }
    
    public double CTE {
        get {
            return this.cTEField;
        }
        set {
            this.cTEField = value;
        }
    }
    
    public double CTEC {
        get {
            return this.cTECField;
        }
        set {
            this.cTECField = value;
        }
    }
    
    public double OuterStrandArea {
        get {
            return this.outerStrandAreaField;
        }
        set {
            this.outerStrandAreaField = value;
        }
    }
    
    public ConductorPropertyOuterStrandStreeStrainPolyNomial StreeStrainPolyNomial {
        get {
            return this.streeStrainPolyNomialField;
        }
        set {
            this.streeStrainPolyNomialField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class ConductorPropertyOuterStrandStreeStrainPolyNomial {
    
    private double a0Field;
    
    private double a1Field;
    
    private double a2Field;
    
    private double a3Field;
    
    private double a4Field;
    
    private double a5Field;
    
    private double a6Field;
    
    private double c0Field;
    
    private double c1Field;
    
    private double c2Field;
    
    private double c3Field;
    
    private double c4Field;
    
    public ConductorPropertyOuterStrandStreeStrainPolyNomial() {
        this.a0Field = 0D;
        this.a1Field = 0D;
        this.a2Field = 0D;
        this.a3Field = 0D;
        this.a4Field = 0D;
        this.a5Field = 0D;
        this.a6Field = 0D;
        this.c0Field = 0D;
        this.c1Field = 0D;
        this.c2Field = 0D;
        this.c3Field = 0D;
        this.c4Field = 0D;
    }
    
    public double a0 {
        get {
            return this.a0Field;
        }
        set {
            this.a0Field = value;
        }
    }
    
    public double a1 {
        get {
            return this.a1Field;
        }
        set {
            this.a1Field = value;
        }
    }
    
    public double a2 {
        get {
            return this.a2Field;
        }
        set {
            this.a2Field = value;
        }
    }
    
    public double a3 {
        get {
            return this.a3Field;
        }
        set {
            this.a3Field = value;
        }
    }
    
    public double a4 {
        get {
            return this.a4Field;
        }
        set {
            this.a4Field = value;
        }
    }
    
    public double a5 {
        get {
            return this.a5Field;
        }
        set {
            this.a5Field = value;
        }
    }
    
    public double a6 {
        get {
            return this.a6Field;
        }
        set {
            this.a6Field = value;
        }
    }
    
    public double c0 {
        get {
            return this.c0Field;
        }
        set {
            this.c0Field = value;
        }
    }
    
    public double c1 {
        get {
            return this.c1Field;
        }
        set {
            this.c1Field = value;
        }
    }
    
    public double c2 {
        get {
            return this.c2Field;
        }
        set {
            this.c2Field = value;
        }
    }
    
    public double c3 {
        get {
            return this.c3Field;
        }
        set {
            this.c3Field = value;
        }
    }
    
    public double c4 {
        get {
            return this.c4Field;
        }
        set {
            this.c4Field = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class ConductorPropertyCoreStrand {
    
    private double efinalModulusElasticityField;
    
    private double cTEField;
    
    private double cTECField;
    
    private double coreStrandAreaField;
    
    private ConductorPropertyCoreStrandStreeStrainPolyNomial streeStrainPolyNomialField;
    
    public ConductorPropertyCoreStrand() {
        this.cTEField = 0D;
        this.cTECField = 0D;
        this.coreStrandAreaField = 0D;
    }
    
    public double EfinalModulusElasticity {
        get {
            return this.efinalModulusElasticityField;
        }
        set {
            this.efinalModulusElasticityField = value;
        }
    }
    
    public double CTE {
        get {
            return this.cTEField;
        }
        set {
            this.cTEField = value;
        }
    }
    
    public double CTEC {
        get {
            return this.cTECField;
        }
        set {
            this.cTECField = value;
        }
    }
    
    public double CoreStrandArea {
        get {
            return this.coreStrandAreaField;
        }
        set {
            this.coreStrandAreaField = value;
        }
    }
    
    public ConductorPropertyCoreStrandStreeStrainPolyNomial StreeStrainPolyNomial {
        get {
            return this.streeStrainPolyNomialField;
        }
        set {
            this.streeStrainPolyNomialField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class ConductorPropertyCoreStrandStreeStrainPolyNomial {
    
    private double b0Field;
    
    private double b1Field;
    
    private double b2Field;
    
    private double b3Field;
    
    private double b4Field;
    
    private double b5Field;
    
    private double b6Field;
    
    private double d0Field;
    
    private double d1Field;
    
    private double d2Field;
    
    private double d3Field;
    
    private double d4Field;
    
    public ConductorPropertyCoreStrandStreeStrainPolyNomial() {
        this.b0Field = 0D;
        this.b1Field = 0D;
        this.b2Field = 0D;
        this.b3Field = 0D;
        this.b4Field = 0D;
        this.b5Field = 0D;
        this.b6Field = 0D;
        this.d0Field = 0D;
        this.d1Field = 0D;
        this.d2Field = 0D;
        this.d3Field = 0D;
        this.d4Field = 0D;
    }
    
    public double b0 {
        get {
            return this.b0Field;
        }
        set {
            this.b0Field = value;
        }
    }
    
    public double b1 {
        get {
            return this.b1Field;
        }
        set {
            this.b1Field = value;
        }
    }
    
    public double b2 {
        get {
            return this.b2Field;
        }
        set {
            this.b2Field = value;
        }
    }
    
    public double b3 {
        get {
            return this.b3Field;
        }
        set {
            this.b3Field = value;
        }
    }
    
    public double b4 {
        get {
            return this.b4Field;
        }
        set {
            this.b4Field = value;
        }
    }
    
    public double b5 {
        get {
            return this.b5Field;
        }
        set {
            this.b5Field = value;
        }
    }
    
    public double b6 {
        get {
            return this.b6Field;
        }
        set {
            this.b6Field = value;
        }
    }
    
    public double d0 {
        get {
            return this.d0Field;
        }
        set {
            this.d0Field = value;
        }
    }
    
    public double d1 {
        get {
            return this.d1Field;
        }
        set {
            this.d1Field = value;
        }
    }
    
    public double d2 {
        get {
            return this.d2Field;
        }
        set {
            this.d2Field = value;
        }
    }
    
    public double d3 {
        get {
            return this.d3Field;
        }
        set {
            this.d3Field = value;
        }
    }
    
    public double d4 {
        get {
            return this.d4Field;
        }
        set {
            this.d4Field = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class SingleAutoSaggingCriteriaType {
    
    private SingleWeatherCaseType theWeatherCaseField;
    
    private string autoSaggingCableConditionField;
    
    private double pcntRTSField;
    
    private double maxTensionField;
    
    private double maxCatneryField;
    
    private int isControllingField;
    
    private AllCalculationType calcResultField;
    
    public SingleAutoSaggingCriteriaType() {
        this.autoSaggingCableConditionField = "0.00";
        this.pcntRTSField = 0.33D;
        this.maxTensionField = 0D;
        this.maxCatneryField = 0D;
        this.isControllingField = 0;
    }
    
    public SingleWeatherCaseType theWeatherCase {
        get {
            return this.theWeatherCaseField;
        }
        set {
            this.theWeatherCaseField = value;
        }
    }
    
    public string AutoSaggingCableCondition {
        get {
            return this.autoSaggingCableConditionField;
        }
        set {
            this.autoSaggingCableConditionField = value;
        }
    }
    
    public double PcntRTS {
        get {
            return this.pcntRTSField;
        }
        set {
            this.pcntRTSField = value;
        }
    }
    
    public double MaxTension {
        get {
            return this.maxTensionField;
        }
        set {
            this.maxTensionField = value;
        }
    }
    
    public double MaxCatnery {
        get {
            return this.maxCatneryField;
        }
        set {
            this.maxCatneryField = value;
        }
    }
    
    public int IsControlling {
        get {
            return this.isControllingField;
        }
        set {
            this.isControllingField = value;
        }
    }
    
    public AllCalculationType CalcResult {
        get {
            return this.calcResultField;
        }
        set {
            this.calcResultField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class SingleWeatherCaseType {
    
    private string descriptionField;
    
    private double airDensityFactorField;
    
    private double windVelocityField;
    
    private double windPresureField;
    
    private double wireIceThicknessField;
    
    private double wireIceDensityField;
    
    private double wireIceLoadField;
    
    private double wireTempTField;
    
    private double ambientTempTField;
    
    private double weatherLoadFactorField;
    
    private double nescConstantField;
    
    private string wireWindHeightAdjustModelField;
    
    private double wireGustResponseFactorField;
    
    public SingleWeatherCaseType() {
        this.airDensityFactorField = 0.00256D;
        this.windVelocityField = 0D;
        this.windPresureField = 0.32007D;
        this.wireIceThicknessField = 0D;
        this.wireIceDensityField = 56.6563D;
        this.wireIceLoadField = 0D;
        this.wireTempTField = 0D;
        this.ambientTempTField = 0D;
        this.weatherLoadFactorField = 0D;
        this.nescConstantField = 0D;
        this.wireWindHeightAdjustModelField = "0.00";
        this.wireGustResponseFactorField = 0D;
    }
    
    public string Description {
        get {
            return this.descriptionField;
        }
        set {
            this.descriptionField = value;
        }
    }
    
    public double AirDensityFactor {
        get {
            return this.airDensityFactorField;
        }
        set {
            this.airDensityFactorField = value;
        }
    }
    
    public double WindVelocity {
        get {
            return this.windVelocityField;
        }
        set {
            this.windVelocityField = value;
        }
    }
    
    public double WindPresure {
        get {
            return this.windPresureField;
        }
        set {
            this.windPresureField = value;
        }
    }
    
    public double WireIceThickness {
        get {
            return this.wireIceThicknessField;
        }
        set {
            this.wireIceThicknessField = value;
        }
    }
    
    public double WireIceDensity {
        get {
            return this.wireIceDensityField;
        }
        set {
            this.wireIceDensityField = value;
        }
    }
    
    public double WireIceLoad {
        get {
            return this.wireIceLoadField;
        }
        set {
            this.wireIceLoadField = value;
        }
    }
    
    public double WireTempT {
        get {
            return this.wireTempTField;
        }
        set {
            this.wireTempTField = value;
        }
    }
    
    public double AmbientTempT {
        get {
            return this.ambientTempTField;
        }
        set {
            this.ambientTempTField = value;
        }
    }
    
    public double WeatherLoadFactor {
        get {
            return this.weatherLoadFactorField;
        }
        set {
            this.weatherLoadFactorField = value;
        }
    }
    
    public double NescConstant {
        get {
            return this.nescConstantField;
        }
        set {
            this.nescConstantField = value;
        }
    }
    
    public string WireWindHeightAdjustModel {
        get {
            return this.wireWindHeightAdjustModelField;
        }
        set {
            this.wireWindHeightAdjustModelField = value;
        }
    }
    
    public double WireGustResponseFactor {
        get {
            return this.wireGustResponseFactorField;
        }
        set {
            this.wireGustResponseFactorField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class AllCalculationType {
    
    private short CountField;
    
    private double tcField;
    
    private TensionType tlTsnField;
    
    private TensionType hField;
    
    private double esField;
    
    private double erField;
    
    private double eaField;
    
    private double eaTField;
    
    private double ebField;
    
    private double ebTField;
    
    private double haeField;
    
    private double hapField;
    
    private double ha5Field;
    
    private double halbField;
    
    private double hbeField;
    
    private double hbpField;
    
    private double hb5Field;
    
    private double hblbField;
    
    private SagType sagFtField;
    
    private UnitWeightType effectiveWeightField;
    
    private double currentPcentRTSField;
    
    private double targetCovengenceField;
    
    private int iterationField;
    
    private LoadingValue valueBeforeLoadingField;
    
    private LoadingValue valueAfterLoadingField;
    
    private SingleWeatherCaseType theWeatherCaseField;
    
    private string cableConditionField;
    
    private InclinedResultType inclinedSpanResultsField;
    
    public AllCalculationType() {
        this.tcField = 0D;
        this.esField = 0D;
        this.erField = 0D;
        this.eaField = 0D;
        this.eaTField = 0D;
        this.ebField = 0D;
        this.ebTField = 0D;
        this.haeField = 0D;
        this.hapField = 0D;
        this.ha5Field = 0D;
        this.halbField = 0D;
        this.hbeField = 0D;
        this.hbpField = 0D;
        this.hb5Field = 0D;
        this.hblbField = 0D;
        this.currentPcentRTSField = 0D;
        this.targetCovengenceField = 0D;
        this.iterationField = 20;
        this.sagFtField = new SagType();
        this.sagFtField.units = SagTypeUnits.ft;
        this.sagFtField.unitsSpecified = true;
        this.hField = new TensionType();
        this.hField.units = TensionTypeUnits.lbs;
        this.hField.unitsSpecified = true;
        this.tlTsnField = new TensionType();
        this.tlTsnField.units = TensionTypeUnits.lbs;
        this.tlTsnField.unitsSpecified = true;
        this.effectiveWeightField = new UnitWeightType();
        this.effectiveWeightField.units = UnitWeightTypeUnits.lbsft;
        this.effectiveWeightField.unitsSpecified = true;
    }
    
    public short CountofItems {
        get {
            return this.CountField;
        }
        set {
            this.CountField = value;
        }
    }
    
    public double TC {
        get {
            return this.tcField;
        }
        set {
            this.tcField = value;
        }
    }
    
    public TensionType TlTsn {
        get {
            return this.tlTsnField;
        }
        set {
            this.tlTsnField = value;
        }
    }
    
    public TensionType H {
        get {
            return this.hField;
        }
        set {
            this.hField = value;
        }
    }
    
    public double es {
        get {
            return this.esField;
        }
        set {
            this.esField = value;
        }
    }
    
    public double eR {
        get {
            return this.erField;
        }
        set {
            this.erField = value;
        }
    }
    
    public double ea {
        get {
            return this.eaField;
        }
        set {
            this.eaField = value;
        }
    }
    
    public double eaT {
        get {
            return this.eaTField;
        }
        set {
            this.eaTField = value;
        }
    }
    
    public double eb {
        get {
            return this.ebField;
        }
        set {
            this.ebField = value;
        }
    }
    
    public double ebT {
        get {
            return this.ebTField;
        }
        set {
            this.ebTField = value;
        }
    }
    
    public double Hae {
        get {
            return this.haeField;
        }
        set {
            this.haeField = value;
        }
    }
    
    public double Hap {
        get {
            return this.hapField;
        }
        set {
            this.hapField = value;
        }
    }
    
    public double Ha5 {
        get {
            return this.ha5Field;
        }
        set {
            this.ha5Field = value;
        }
    }
    
    public double Halb {
        get {
            return this.halbField;
        }
        set {
            this.halbField = value;
        }
    }
    
    public double Hbe {
        get {
            return this.hbeField;
        }
        set {
            this.hbeField = value;
        }
    }
    
    public double Hbp {
        get {
            return this.hbpField;
        }
        set {
            this.hbpField = value;
        }
    }
    
    public double Hb5 {
        get {
            return this.hb5Field;
        }
        set {
            this.hb5Field = value;
        }
    }
    
    public double Hblb {
        get {
            return this.hblbField;
        }
        set {
            this.hblbField = value;
        }
    }
    
    public SagType SagFt {
        get {
            return this.sagFtField;
        }
        set {
            this.sagFtField = value;
        }
    }
    
    public UnitWeightType effectiveWeight {
        get {
            return this.effectiveWeightField;
        }
        set {
            this.effectiveWeightField = value;
        }
    }
    
    public double currentPcentRTS {
        get {
            return this.currentPcentRTSField;
        }
        set {
            this.currentPcentRTSField = value;
        }
    }
    
    public double TargetCovengence {
        get {
            return this.targetCovengenceField;
        }
        set {
            this.targetCovengenceField = value;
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
    
    public LoadingValue ValueBeforeLoading {
        get {
            return this.valueBeforeLoadingField;
        }
        set {
            this.valueBeforeLoadingField = value;
        }
    }
    
    public LoadingValue ValueAfterLoading {
        get {
            return this.valueAfterLoadingField;
        }
        set {
            this.valueAfterLoadingField = value;
        }
    }
    
    public SingleWeatherCaseType theWeatherCase {
        get {
            return this.theWeatherCaseField;
        }
        set {
            this.theWeatherCaseField = value;
        }
    }
    
    public string CableCondition {
        get {
            return this.cableConditionField;
        }
        set {
            this.cableConditionField = value;
        }
    }
    
    public InclinedResultType InclinedSpanResults {
        get {
            return this.inclinedSpanResultsField;
        }
        set {
            this.inclinedSpanResultsField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class TensionType {
    
    private TensionTypeUnits unitsField;

    private bool unitsFieldSpecified;

    private double valueField;

    [System.Xml.Serialization.XmlAttributeAttribute()]
    public TensionTypeUnits units {
        get {
            return this.unitsField;
        }
        set {
            this.unitsField = value;
        }
    }
    
    [System.Xml.Serialization.XmlIgnoreAttribute()]
    public bool unitsSpecified {
        get {
            return this.unitsFieldSpecified;
        }
        set {
            this.unitsFieldSpecified = value;
        }
    }
    
    [System.Xml.Serialization.XmlTextAttribute()]
    public double Value {
        get {
            return this.valueField;
        }
        set {
            this.valueField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class SagType {
    
    private SagTypeUnits unitsField;

    private bool unitsFieldSpecified;

    private double valueField;

    [System.Xml.Serialization.XmlAttributeAttribute()]
    public SagTypeUnits units {
        get {
            return this.unitsField;
        }
        set {
            this.unitsField = value;
        }
    }
    
    [System.Xml.Serialization.XmlIgnoreAttribute()]
    public bool unitsSpecified {
        get {
            return this.unitsFieldSpecified;
        }
        set {
            this.unitsFieldSpecified = value;
        }
    }
    
    [System.Xml.Serialization.XmlTextAttribute()]
    public double Value {
        get {
            return this.valueField;
        }
        set {
            this.valueField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class UnitWeightType {
    
    private UnitWeightTypeUnits unitsField;

    private bool unitsFieldSpecified;

    private double valueField;

    [System.Xml.Serialization.XmlAttributeAttribute()]
    public UnitWeightTypeUnits units {
        get {
            return this.unitsField;
        }
        set {
            this.unitsField = value;
        }
    }
    
    [System.Xml.Serialization.XmlIgnoreAttribute()]
    public bool unitsSpecified {
        get {
            return this.unitsFieldSpecified;
        }
        set {
            this.unitsFieldSpecified = value;
        }
    }
    
    [System.Xml.Serialization.XmlTextAttribute()]
    public double Value {
        get {
            return this.valueField;
        }
        set {
            this.valueField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class LoadingValue {
    
    private double eapField;
    
    private double eamField;
    
    private double ebpField;
    
    private double ebmField;
    
    public LoadingValue() {
        this.eapField = 0D;
        this.eamField = 0D;
        this.ebpField = 0D;
        this.ebmField = 0D;
    }
    
    public double eap {
        get {
            return this.eapField;
        }
        set {
            this.eapField = value;
        }
    }
    
    public double eam {
        get {
            return this.eamField;
        }
        set {
            this.eamField = value;
        }
    }
    
    public double ebp {
        get {
            return this.ebpField;
        }
        set {
            this.ebpField = value;
        }
    }
    
    public double ebm {
        get {
            return this.ebmField;
        }
        set {
            this.ebmField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class InclinedResultType {
    
    private double xrField;
    
    private double xlField;
    
    private double xdField;
    
    private double xmField;
    
    private double drField;
    
    private double dlField;
    
    private double hdField;

    private double trField;

    private double tlField;
    
    public InclinedResultType() {
        this.xrField = 0D;
        this.xlField = 0D;
        this.xdField = 0D;
        this.xmField = 0D;
        this.drField = 0D;
        this.dlField = 0D;
        this.hdField = 0D;
        this.trField = 0D;
        this.tlField = 0D;
    }
    
    public double XR {
        get {
            return this.xrField;
        }
        set {
            this.xrField = value;
        }
    }
    
    public double XL {
        get {
            return this.xlField;
        }
        set {
            this.xlField = value;
        }
    }
    
    public double XD {
        get {
            return this.xdField;
        }
        set {
            this.xdField = value;
        }
    }
    
    public double XM {
        get {
            return this.xmField;
        }
        set {
            this.xmField = value;
        }
    }
    
    public double DR {
        get {
            return this.drField;
        }
        set {
            this.drField = value;
        }
    }
    
    public double DL {
        get {
            return this.dlField;
        }
        set {
            this.dlField = value;
        }
    }
    
    public double hD {
        get {
            return this.hdField;
        }
        set {
            this.hdField = value;
        }
    }
    
    public double TR {
        get {
            return this.trField;
        }
        set {
            this.trField = value;
        }
    }
    
    public double TL {
        get {
            return this.tlField;
        }
        set {
            this.tlField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlType(Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class CreepYearType {
    
    private int creepYearField;
    private CreepYearTypeCreepYearCalcInput creepYearCalcInputField;
    
    private CreepYearTypeCreepYearCalcOutput[] creepYearCalcOutputField;
    
    private CreepYearTypeCreepYearCalcOutputAfterExtrmLoad[] creepYearCalcOutputAfterExtrmLoadField;
    
    public int CreepYear {
        get {
            return this.creepYearField;
        }
        set {
            this.creepYearField = value;
        }
    }

    public CreepYearTypeCreepYearCalcInput CreepYearCalcInput
    {
        get
        {
            return this.creepYearCalcInputField;
        }
        set
        {
            this.creepYearCalcInputField = value;
        }
    }

    [System.Xml.Serialization.XmlElementAttribute("CreepYearCalcOutput")]
    public CreepYearTypeCreepYearCalcOutput[] CreepYearCalcOutput {
        get {
            return this.creepYearCalcOutputField;
        }
        set {
            this.creepYearCalcOutputField = value;
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute("CreepYearCalcOutputAfterExtrmLoad")]
    public CreepYearTypeCreepYearCalcOutputAfterExtrmLoad[] CreepYearCalcOutputAfterExtrmLoad {
        get {
            return this.creepYearCalcOutputAfterExtrmLoadField;
        }
        set {
            this.creepYearCalcOutputAfterExtrmLoadField = value;
        }
    }
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class CreepYearTypeCreepYearCalcInput {
    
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
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class CreepYearTypeCreepYearCalcOutput : AllCalculationType {
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public partial class CreepYearTypeCreepYearCalcOutputAfterExtrmLoad : AllCalculationType {
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public enum TensionTypeUnits {
    
    /// <remarks/>
    lbs,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public enum SagTypeUnits {
    
    /// <remarks/>
    ft,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440")]
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://tempuri.org/DORVINEXSagCalcXMLSchema.xsd")]
public enum UnitWeightTypeUnits {
    
    /// <remarks/>
    lbsft,
}

}
