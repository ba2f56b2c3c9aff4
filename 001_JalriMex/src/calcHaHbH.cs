/*
 * Solves the static balance of a cable span whose load is shared by two strands. Each strand has
 * its own loading polynomial, elastic unloading line and thermal expansion. Each calculator varies
 * one unknown (outer strain ea, horizontal tension H or temperature TC) until the strand loads
 * Halb plus Hblb equal H. It takes Newton steps held inside a sorted list of region marks, and
 * falls back to bisection between the closest positive and negative residuals seen. Strain history
 * enters through valBfLoading and leaves through valAftLoading, so one result can be handed to the
 * next calculator's InitBeforeLoadCondition. All calculators built here share one Conductor, and
 * DoCalcSagFt, eaCalc and ebCalc turn H into sag, support tension and strand strain.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Diagnostics;

namespace JalriMex
{
    public class CalcHaHbH
    {
        #region internal declaration
        /// <summary>
        /// Static, so each CalcHaHbH construction replaces the writer for every instance;
        /// HRegionSort and the creep region setup write their messages to it.
        /// </summary>
        private static System.IO.StreamWriter LoggerWriter = null;
        /// <summary>
        /// The single Conductor that every calculator below reads through condVal; changing its
        /// properties changes the input of all of them at once.
        /// </summary>
        public Conductor theConductor;
        public InitialInstallation theInitialInstallCalc;
        public KneePointAfterInitialInstallation theKneePointCalc;
        public WindTAndIceLoadSag theWindandIceLoadSagCalc;
        public TemperatureAtMaxSagCalculation theTempAtMaxSagCalc;
        public SagAtGivenTCalc theSagAtGivenTCalc;
        public NYearCreepCalc theYearCreepCalc;

        /// <summary>
        /// Builds a stack trace with file and line information and picks frame 1, which is the
        /// method that called PrintLoggin.
        /// </summary>
        public static void PrintLoggin(string message)
        {
            StackTrace st = new StackTrace(true);
            StackFrame sf = st.GetFrame(1);
        }


        #endregion

        #region Constructor
        /// <summary>
        /// Creates one Conductor and hands the same reference to each of the six calculators, so
        /// conductor data filled in on theConductor (or through any condVal) is seen by all of
        /// them. The calculators hold no reference to each other, so the order in which they are
        /// built here does not matter.
        /// </summary>
        public CalcHaHbH(StreamWriter loggerIn)
        {
            theConductor = new Conductor();
            theInitialInstallCalc = new InitialInstallation();
            theInitialInstallCalc.condVal = theConductor;
            theKneePointCalc = new KneePointAfterInitialInstallation();
            theKneePointCalc.condVal = theConductor;
            theWindandIceLoadSagCalc = new WindTAndIceLoadSag();
            theWindandIceLoadSagCalc.condVal = theConductor;
            theTempAtMaxSagCalc = new TemperatureAtMaxSagCalculation();
            theTempAtMaxSagCalc.condVal = theConductor;
            theSagAtGivenTCalc = new SagAtGivenTCalc();
            theSagAtGivenTCalc.condVal = theConductor;
            theYearCreepCalc = new NYearCreepCalc();
            theYearCreepCalc.condVal = theConductor;
            // Stored in the static field, so it also becomes the writer used by any CalcHaHbH
            // built earlier.
            LoggerWriter = loggerIn;
        }
        #endregion

        #region Public classs
        
        /// <summary>
        /// One breakpoint of the solve variable, where a strand switches from one load branch to
        /// another. MarkValueInt is the sorted-list key derived from the value: the rounded H, the
        /// temperature times 100, or the strain times 1000 in the setups below. MarkValueDbl is the
        /// exact value. The Less and More members describe the intervals just below and above the
        /// mark: the seed tried there, whether Newton converged from it, the residual reached and
        /// which branch each strand is on.
        /// </summary>
        public class CalculationRegionMark
        {
            /// <summary>
            /// Sort key; two breakpoints that round to the same key share one mark, so the key
            /// resolution sets how close two breakpoints can be and still stay separate.
            /// </summary>
            public long MarkValueInt;
            public double MarkValueDbl;
            /// <summary>
            /// OuterHa, CoreHb or BothHaHb for strand breakpoints, or one of the limit types for
            /// the ends of the searched range; HRegionSort uses it to decide which strand's branch
            /// a mark lacks.
            /// </summary>
            public RegionMarkType MarkType;
            public VariableMarkType VarType;
            public double RegionLessVarValueSeed;
            /// <summary>
            /// Null until the seed below this mark has been tried; true when Newton converged from
            /// RegionLessVarValueSeed, false when it did not.
            /// </summary>
            public Nullable<bool> RegionLessCalcResult;
            /// <summary>
            /// Residual left by the Newton attempt from the lower seed, signed when it failed.
            /// </summary>
            public double RegionLessTargetValueReached;
            public double RegionMoreVarValueSeed;
            /// <summary>
            /// Same as RegionLessCalcResult for the seed above the mark.
            /// </summary>
            public Nullable<bool> RegionMoreCalcResult;
            public double RegionMoreTargetValueReached;
            /// <summary>
            /// Null means the branch is not known yet; HRegionSort copies missing values from
            /// neighbouring marks.
            /// </summary>
            public Nullable<HaAlgorithmType> HLessAlgoForA;
            public Nullable<HaAlgorithmType> HMoreAlgoForA;
            public Nullable<HbAlgorithmType> HLessAlgoForB;
            public Nullable<HbAlgorithmType> HMoreAlgoForB;
        }
        public class AutoSagginCriteria
        {
            public WeatherCase theWeatherCase;
            public CableCondition AutoSaggingCableCondition;
            public double PcntRTS;
            public double MaxTension;
            public double MaxCatnery;
            public double eR;
        }

        // Define a struct with prescribed weather condition
        public class WeatherCase
        {
            public string Description;
            public double AirDensityFactor;
            private double WindPresure;
            public double WireIceThickness;
            public double WireIceDensity;
            public double WireIceLoad;
            public double WireTempT;
            public double AmbientTempT;
            public double WeatherLoadFactor;
            public double KnescConstant;
            public string WireWindHeightAdjustModel;
            public double WireGustResponseFactor;
            private double windVelocity;
            public double WindVelocity
            {
                get { return windVelocity; }
                set { windVelocity = value; }
            }





            /// <summary>
            /// Returns the resultant load per unit length. Ice weight wi is density times
            /// π·t·(D+t), the area of a ring of thickness t around diameter D, scaled by 1/144.
            /// Wind load Ww is the air factor times V² times the iced width D+2t, scaled by 1/12.
            /// The result is the vector sum of the vertical load w+wi and the horizontal Ww, plus
            /// KnescConstant. Example: w+wi = 1.5 and Ww = 2 give √(2.25+4) = 2.5, then the
            /// constant is added.
            /// </summary>
            public double calculateEffectiveWindAndIceLoad(double OutsideDiameter,double wUnitWeight)
            {
                WindPresure = AirDensityFactor * System.Math.Pow(WindVelocity, 2);
                // With WireIceThickness 0 this term is 0, so a bare wire gives wi = 0 whatever the
                // ice density.
                double wi = WireIceDensity * System.Math.PI * WireIceThickness * (OutsideDiameter + WireIceThickness) / 144;
                // Uses the iced diameter D + 2t, so the wind acts on the ice as well as the wire;
                // zero thickness reduces it to the bare diameter.
                double Ww = AirDensityFactor * System.Math.Pow(WindVelocity, 2) * ((OutsideDiameter + 2 * WireIceThickness) / 12);
                // Both loads are squared, so the sign of Ww does not matter; KnescConstant is
                // added after the square root, not inside it.
                double Wwi = System.Math.Sqrt(System.Math.Pow(wUnitWeight + wi, 2) + System.Math.Pow(Ww, 2)) + KnescConstant;
                double toReturn= Wwi;
                return toReturn;
            }
        }

        /// <summary>
        /// Holds span geometry (Sspan, Sinclination), section properties, reference temperature,
        /// rated tension and the two strand curve sets. The calculators read it through condVal and
        /// none of them writes to it.
        /// </summary>
        public class Conductor
        {
            #region Conductor Data Class Variable
            string name;
            string discription;
            double AconductorArea;
            double Outside_Diameter;
            double TR_RefT_t;
            double wUnitWeight_t;
            double ultimateTensionRT;
            double Sspan_t;
            double Sinclination_t;
            bool misTW = false;
            bool isTW_t;
            public OuterStrand outerStrand = new OuterStrand();
            public CoreStrand coreStrand = new CoreStrand();

            #endregion

            #region Conductor Data Class Fields

            public string Name { get { return name; } set { name = value; } }

            public string Discription { get { return discription; } set { discription = value; } }

            /// <summary>
            /// Multiplies every per-area strand load and slope, so Halb, Hblb and their gradients
            /// all scale linearly with it.
            /// </summary>
            public double AConductorArea { get { return AconductorArea; } set { AconductorArea = value; } }

            public double OutsideDiameter { get { return Outside_Diameter; } set { Outside_Diameter = value; } }

            /// <summary>
            /// Temperature at which thermal strain is zero: every eaT and ebT is CTE times (TC −
            /// TR_RefT).
            /// </summary>
            public double TR_RefT { get { return TR_RefT_t; } set { TR_RefT_t = value; } }

            /// <summary>
            /// Bare weight per unit length; WindTAndIceLoadSag adds ice and wind to it to form
            /// effectiveWeightForCalc.
            /// </summary>
            public double wUnitWeight { get { return wUnitWeight_t; } set { wUnitWeight_t = value; } }

            /// <summary>
            /// Sets upper bounds on H: SagAtGivenTCalc puts its top region mark at twice this
            /// value, and the creep Newton step in NYearCreepCalc is capped at it.
            /// </summary>
            public double RTSUltimateTension { get { return ultimateTensionRT; } set { ultimateTensionRT = value; } }

            /// <summary>
            /// Horizontal span S used in every catenary expression; the inclined branch of
            /// DoCalcSagFt divides by it, so it must be nonzero there.
            /// </summary>
            public double Sspan { get { return Sspan_t; } set { Sspan_t = value; } }

            public double Sinclination { get { return Sinclination_t; } set { Sinclination_t = value; } }

            public bool isTW { get { return isTW_t; } set { isTW_t = value; } }

            #endregion

            #region Conductor stress strain coeff

            /// <summary>
            /// Curve data for the outer strand. a0..a4 form the loading polynomial in strain,
            /// c0..c4 the creep polynomial used by NYearCreepCalc, and CTE and
            /// EfinalModulusElasticity set thermal strain and the slope of the unloading line.
            /// Loads are these per-area values multiplied by AConductorArea.
            /// </summary>
            public class OuterStrand
            {
                #region outer coff 0 to 5
                double a0_t;
                double a1_t;
                double a2_t;
                double a3_t;
                double a4_t;
                double c0_t;
                double c1_t;
                double c2_t;
                double c3_t;
                double c4_t;
                public double a0 { get { return a0_t; } set { a0_t = value; } }
                public double a1 { get { return a1_t; } set { a1_t = value; } }
                public double a2 { get { return a2_t; } set { a2_t = value; } }
                public double a3 { get { return a3_t; } set { a3_t = value; } }
                public double a4 { get { return a4_t; } set { a4_t = value; } }
                #endregion
                #region outer derived load a5 and a6

                /// <summary>
                /// Value of the a-polynomial at strain 0.5, with factors 0.5^k = 1, 0.5, 0.25,
                /// 0.125, 0.0625. Beyond 0.5 the load continues as the straight line a5 + a6·(ea −
                /// 0.5). The setter discards what is assigned, so the value is always derived from
                /// a0..a4.
                /// </summary>
                public double a5
                {
                    get { return this.a0 + 0.5 * this.a1 + 0.25 * this.a2 + 0.125 * this.a3 + 0.0625 * this.a4; }
                    set { }
                }
                /// <summary>
                /// Slope of the a-polynomial at 0.5, that is a1 + 2a2·0.5 + 3a3·0.25 + 4a4·0.125,
                /// so the straight extension meets the curve with matching value and slope.
                /// Example: a1=1, a2=2, a3=4, a4=8 gives 1+2+3+4 = 10.
                /// </summary>
                public double a6
                {
                    get { return this.a1 + this.a2 + 0.75 * this.a3 + 0.5 * this.a4; }
                    set { }
                }
                #endregion
                #region outer thermalCoeff
                double CTE_T;
                /// <summary>
                /// Thermal strain per degree, in the same percent units as ea, since eaT = CTE·(TC
                /// − TR_RefT) is added to and subtracted from strand strains.
                /// </summary>
                public double CTE { get { return CTE_T; } set { CTE_T = value; } }
                double final_E;
                /// <summary>
                /// Slope of the elastic line between eap and eam; LoadAfterValueAfterScuccessCalc
                /// also uses it to place eap after a solve, and determineamebm uses it to find
                /// where that line meets the loading curve.
                /// </summary>
                public double EfinalModulusElasticity { get { return final_E; } set { final_E = value; } }
                /// <summary>
                /// Creep curve coefficients; only the 10-year creep load and gradient in
                /// NYearCreepCalc read them, and they have no straight extension past 0.5.
                /// </summary>
                public double c0 { get { return c0_t; } set { c0_t = value; } }
                public double c1 { get { return c1_t; } set { c1_t = value; } }
                public double c2 { get { return c2_t; } set { c2_t = value; } }
                public double c3 { get { return c3_t; } set { c3_t = value; } }
                public double c4 { get { return c4_t; } set { c4_t = value; } }
                #endregion
            };

            /// <summary>
            /// Same layout as OuterStrand for the core: b coefficients for loading and d for creep.
            /// A core EfinalModulusElasticity of 1 or less switches the core off in HblbCalc, in
            /// the initial-installation residual and in several gradients, and DoCalcKneePointH
            /// returns sentinels for it.
            /// </summary>
            public class CoreStrand
            {
                #region Core coff 0 to 5
                double b0_t;
                double b1_t;
                double b2_t;
                double b3_t;
                double b4_t;
                double d0_t;
                double d1_t;
                double d2_t;
                double d3_t;
                double d4_t;
                public double b0 { get { return b0_t; } set { b0_t = value; } }
                public double b1 { get { return b1_t; } set { b1_t = value; } }
                public double b2 { get { return b2_t; } set { b2_t = value; } }
                public double b3 { get { return b3_t; } set { b3_t = value; } }
                public double b4 { get { return b4_t; } set { b4_t = value; } }


                #endregion

                #region Core derived a5 and a6
                /// <summary>
                /// Core counterpart of a5: the b-polynomial evaluated at strain 0.5.
                /// </summary>
                public double b5
                {
                    get { return b0 + 0.5 * b1 + 0.25 * b2 + 0.125 * b3 + 0.0625 * b4; }
                    set { }
                }
                /// <summary>
                /// Core counterpart of a6: the slope of the b-polynomial at 0.5.
                /// </summary>
                public double b6
                {
                    get { return b1 + b2 + 0.75 * b3 + 0.5 * b4; }
                    set { }
                }
                #endregion

                #region Core Termal coef
                double CTE_T;
                public double CTE { get { return CTE_T; } set { CTE_T = value; } }
                double final_E;
                public double EfinalModulusElasticity { get { return final_E; } set { final_E = value; } }
                public double d0 { get { return d0_t; } set { d0_t = value; } }
                public double d1 { get { return d1_t; } set { d1_t = value; } }
                public double d2 { get { return d2_t; } set { d2_t = value; } }
                public double d3 { get { return d3_t; } set { d3_t = value; } }
                public double d4 { get { return d4_t; } set { d4_t = value; } }
                #endregion
            };
            #endregion
        }







        /// <summary>
        /// Strain history of both strands. eam and ebm are the largest strain reached, and eap and
        /// ebp the strain at which the elastic line from that maximum reaches zero load. The load
        /// routines pick a branch by comparing the current strain with these two values.
        /// </summary>
        public class StrainLoadingValue
        {
            double eap_t;
            double eam_t;
            double ebp_t;
            double ebm_t;
            public double eap{get{return eap_t; }set{eap_t=value;}}
            public double eam{get{return eam_t; }set{eam_t=value;}}
            public double ebp {get { return ebp_t; }set { ebp_t = value; }}
            public double ebm { get { return ebm_t; }set { ebm_t = value; }}
  
        }

        /// <summary>
        /// All calculation is for the following conditions
        /// 
        /// calling sequence
        /// member calding function is used to loag the current struct variable data to internal calculation variables
        /// do the calculation through calling an external member functions. e.g. Do10YearCreep()
        /// access the following twodeterministic variables for calculation results.
        /// this.Sag
        /// this.TargetConvergence
        /// 
        /// </summary>
        public class AllCalculation
        {
            #region internal calc results
            /// <summary>
            /// Branch components of the outer-strand load. After an evaluation exactly one of Ha0,
            /// Hae, Hap and Ha5 holds Halb and the others are zero, recording whether the strand
            /// was slack, on the elastic line, on the loading curve or on the straight extension.
            /// </summary>
            double Ha0_t;
            /// <summary>
            /// Percent stretch of the catenary length over the chord at the current H, computed as
            /// 100·√(I²+L²)/√(S²+I²) − 100.
            /// </summary>
            double eS_t;
            /// <summary>
            /// Offset between eS and the strand strains: the solves take ea = eS − er − eaT.
            /// InitialInstallation derives it from its converged ea, and the later calculators take
            /// it as a fixed input.
            /// </summary>
            double er_t;
            /// <summary>
            /// Outer-strand strain; the unknown in InitialInstallation, an input in
            /// KneePointAfterInitialInstallation, and derived from H and TC everywhere else.
            /// </summary>
            double ea_t;
            double eaT_t;
            /// <summary>
            /// Core-strand strain; zero when the core is switched off in the initial-installation
            /// residual.
            /// </summary>
            double eb_t;
            double ebT_t;
            double Hae_t;
            double Hap_t;
            double Ha5_t;
            /// <summary>
            /// Branch components of the core load, filled the same way as the outer ones.
            /// </summary>
            double Hb0_t;
            double Halb_t;
            double Hbe_t;
            double Hbp_t;
            double Hb5_t;
            double Hblb_t;
            #endregion 
            #region public type and 
            public CableCondition cableCondition;
            #endregion  
            
            #region External Loggin of before load condition
            private Conductor condVa;
            /// <summary>
            /// Strain history used to choose load branches during this solve; set by the
            /// constructor or InitBeforeLoadCondition before solving.
            /// </summary>
            public StrainLoadingValue valBfLoading = new StrainLoadingValue();
            /// <summary>
            /// Written by LoadAfterValueAfterScuccessCalc after a converged solve; this is the
            /// history to pass on to the next loading case.
            /// </summary>
            public StrainLoadingValue valAftLoading=new StrainLoadingValue();
            #endregion
            
            #region internal calcuated H ,T, Sag used in calcuation from different function.
            double TC_t;
            /// <summary>
            /// Horizontal tension: an input for the ea and TC solves and the unknown for the H
            /// solves. It divides in every catenary expression, so it must be nonzero; several
            /// failure paths write −100 into it.
            /// </summary>
            double H_t;
            /// <summary>
            /// Support tension written by DoCalcSagFt: H·cosh(wS/2H) for a level span and TL for an
            /// inclined one.
            /// </summary>
            double TotalTension_t;
            /// <summary>
            /// Load per unit length w in every catenary expression; it divides in several places,
            /// so it must be set to a nonzero value before any solve.
            /// </summary>
            double effectiveWeightForCalc_t;
            /// <summary>
            /// Result of DoCalcSagFt after a converged H or ea solve; −100 or −1 on failure
            /// depending on the calculator. TemperatureAtMaxSagCalculation reads it as an input
            /// instead.
            /// </summary>
            double Sag_t;
            #endregion
            
            #region internal calcuated T variable used in calcuation from different function.
            /// <summary>
            /// Inclined-span geometry filled by DoCalcSagFt: horizontal distances from the lowest
            /// point to the two supports (XL, XR), the drop below each support (DL, DR), the
            /// support tensions (TL, TR) and the point XD with its chord drop hD used for the sag.
            /// </summary>
            double XL_t;
            double XR_t;
            double XD_t;
            double XM_t;
            double DL_t;
            double DR_t;
            double hD_t;
            double TL_t;
            double TR_t;
            #endregion

            #region defined external limit
            /// <summary>
            /// Residual of the last solve: its magnitude on most success paths, the raw signed
            /// residual after a Newton failure, and 100 when the knee-point solve fails.
            /// </summary>
            double TargetConvergence_t;
            /// <summary>
            /// Newton loops run max(MaxIteration, 20) times and bisection 100 times that, so a
            /// value of 0 still gives 20 Newton steps and 2000 midpoints.
            /// </summary>
            int MaxIteration_t;
            /// <summary>
            /// One sample point: MarkValue is the solve variable and TagetValue the residual Halb +
            /// Hblb − H found there.
            /// </summary>
            public class BisectMark
            {
                double MarkValue_t;
                double TagetValue_t;

                public double MarkValue
                {
                    get { return MarkValue_t; }
                    set { MarkValue_t = value; }
                }
                public double TagetValue
                {
                    get { return TagetValue_t; }
                    set { TagetValue_t = value; }
                }
            }

            /// <summary>
            /// Bracket for the bisection fallback. pMark keeps a point whose residual is above
            /// +Convergence and nMark one whose residual is below −Convergence. The MaxValue and
            /// MinValue sentinels mean no such point is known yet, and bisection refuses to run
            /// until both sides are set.
            /// </summary>
            public class BisectMarkPairs
            {
                public BisectMark pMark;
                public BisectMark nMark;
                public BisectMarkPairs()
                {
                    pMark=new BisectMark();
                    pMark.MarkValue=double.MaxValue;
                    pMark.TagetValue=double.MaxValue;
                    nMark = new BisectMark();
                    // double.MinValue is the most negative double, not the smallest positive one,
                    // so any real negative residual compares greater and replaces it.
                    nMark.MarkValue = double.MinValue;
                    nMark.TagetValue= double.MinValue;
                }

                /// <summary>
                /// Restores the sentinels; each DoCalc entry point calls it first, so a bracket
                /// from an earlier solve is not reused.
                /// </summary>
                public void clear()
                {
                    pMark.MarkValue = double.MaxValue;
                    pMark.TagetValue= double.MaxValue;
                    nMark.MarkValue = double.MinValue;
                    nMark.TagetValue = double.MinValue;
                }

                /// <summary>
                /// Used during Newton iterations: on each side it keeps the residual closest to
                /// zero seen so far. Example: residuals +5, +2 and +3 leave pMark at the point that
                /// gave +2. Residuals within ±Convergence change neither side.
                /// </summary>
                public void updateMark(double newMarkValue, double newTargetValue)
                {
                    if (newTargetValue >Convergence)
                    {
                        if(pMark.TagetValue>newTargetValue)
                        {
                            pMark.MarkValue=newMarkValue;
                            pMark.TagetValue=newTargetValue;
                        }
                    }
                    if (newTargetValue < -Convergence)
                    {
                        if (nMark.TagetValue < newTargetValue)
                        {
                            nMark.MarkValue = newMarkValue;
                            nMark.TagetValue  = newTargetValue;
                        }
                    }
                }
                /// <summary>
                /// Used during bisection: a new point always replaces the mark on its residual's
                /// side, even if that residual is larger, so the bracket narrows every step.
                /// Example: nMark at 100 (−4) and pMark at 200 (+6); the midpoint 150 gives −1 and
                /// replaces nMark, so the next midpoint is 175.
                /// </summary>
                public void shrinkAndUpdateBisectMark(double newMarkValue, double newTargetValue)
                {
                    if (newTargetValue > Convergence)
                    {
                        pMark.MarkValue = newMarkValue;
                        pMark.TagetValue  = newTargetValue;
                    }
                    if (newTargetValue < -Convergence)
                    {
                        nMark.MarkValue = newMarkValue;
                        nMark.TagetValue = newTargetValue;
                    }
                }
                
            }
            /// <summary>
            /// Shared by every seed tried within one solve, so the bisection fallback can bracket
            /// with points visited by any of the failed Newton attempts.
            /// </summary>
            public BisectMarkPairs bisectPairs=new BisectMarkPairs();
            #endregion


            /// <summary>
            /// Hook called after solves, and on each iteration in some of them; the base version
            /// does nothing.
            /// </summary>
            public virtual void dumpResults()
            {
            }

            public double Ha0 { get { return Ha0_t; } set { Ha0_t = value; } }
            public double eS { get { return eS_t; } set { eS_t = value; } }
            public double er { get { return er_t; } set { er_t = value; } }
            public double ea { get { return ea_t; } set { ea_t = value; } }
            public double eaT { get { return eaT_t; } set { eaT_t = value; } }
            public double eb { get { return eb_t; } set { eb_t = value; } }
            public double ebT { get { return ebT_t; } set { ebT_t = value; } }
            public double Hae { get { return Hae_t; } set { Hae_t = value; } }
            public double Hap { get { return Hap_t; } set { Hap_t = value; } }
            public double Ha5 { get { return Ha5_t; } set { Ha5_t = value; } }
            public double Hb0 { get { return Hb0_t; } set { Hb0_t = value; } }
            public double Halb { get { return Halb_t; } set { Halb_t = value; } }
            public double Hbe { get { return Hbe_t; } set { Hbe_t = value; } }
            public double Hbp { get { return Hbp_t; } set { Hbp_t = value; } }
            public double Hb5 { get { return Hb5_t; } set { Hb5_t = value; } }
            public double Hblb { get { return Hblb_t; } set { Hblb_t = value; } }
            public Conductor condVal { get { return condVa; } set { condVa = value; } }
            public double TC { get { return TC_t; } set { TC_t = value; } }
            public double H { get { return H_t; } set { H_t = value; } }
            public double TotalTension { get { return TotalTension_t; } set { TotalTension_t = value; } }
            public double effectiveWeightForCalc { get { return effectiveWeightForCalc_t; } set { effectiveWeightForCalc_t = value; } }
            public double Sag { get { return Sag_t; } set { Sag_t = value; } }
            public double XL { get { return XL_t; } set { XL_t = value; } }
            public double XR { get { return XR_t; } set { XR_t = value; } }
            public double XD { get { return XD_t; } set { XD_t = value; } }
            public double XM { get { return XM_t; } set { XM_t = value; } }
            public double DL { get { return DL_t; } set { DL_t = value; } }
            public double DR { get { return DR_t; } set { DR_t = value; } }
            public double hD { get { return hD_t; } set { hD_t = value; } }
            public double TL { get { return TL_t; } set { TL_t = value; } }
            public double TR { get { return TR_t; } set { TR_t = value; } }
            public double TargetConvergence { get { return TargetConvergence_t; } set { TargetConvergence_t = value; } }
            public int MaxIteration { get { return MaxIteration_t; } set { MaxIteration_t = value; } }
            #region internal function updating internal registers in Bisection approach.

            /// <summary>
            /// Finishes a mark list built by the region setup methods. It first gives each interior
            /// mark the other strand's branch, taken from the nearest later mark that carries it
            /// or, failing that, the nearest earlier one. It then places seeds between neighbouring
            /// marks. Lists of 0 or 1 marks are left untouched.
            /// </summary>
            public void HRegionSort(SortedList<long, CalculationRegionMark> ToBeSorted)
            {
                if (ToBeSorted.Count <= 1)
                {
                    return;
                }
                // SortedList keys are ascending, so index order is increasing value of the solve
                // variable.
                IList<Int64> regionHKey = ToBeSorted.Keys;
                // First, retrieving the missing Algo value B at the left hand side
                for (int k = 1; k < regionHKey.Count - 1; k++)
                {
                    // Only indices 1..Count−2 are visited here, and the forward searches also stop
                    // before the last mark, so the end marks neither receive nor supply branches
                    // in this pass.
                    Int64 thisKey = regionHKey[k];
                    if (ToBeSorted[thisKey].MarkType == RegionMarkType.OuterHa)
                    {
                        int nextK = k + 1;
                        // look for the bigger Hb type answer
                        for (; nextK < regionHKey.Count - 1; nextK++)
                        {
                            Int64 nextKey = regionHKey[nextK];
                            if (ToBeSorted[nextKey].MarkType == RegionMarkType.CoreHb | ToBeSorted[nextKey].MarkType == RegionMarkType.BothHaHb) // finding the region with Hb type required
                            {
                                // A later core mark's Less branch is the one in force just below
                                // it, and the core does not change branch at this outer mark, so
                                // that value fills both Less and More here.
                                ToBeSorted[thisKey].HLessAlgoForB = ToBeSorted[nextKey].HLessAlgoForB;
                                ToBeSorted[thisKey].HMoreAlgoForB = ToBeSorted[thisKey].HLessAlgoForB;
                                break;
                            }
                        }
                        // No later core mark was found; the nearest earlier one supplies its More
                        // branch, the one in force just above it.
                        if (ToBeSorted[thisKey].HLessAlgoForB.HasValue == false)
                        {
                            nextK = (k - 1);
                            // look backword for the larger Hb type answer
                            for (; nextK >= 1; nextK--)
                            {
                                Int64 nextKey = regionHKey[nextK];
                                if (ToBeSorted[nextKey].MarkType == RegionMarkType.CoreHb | ToBeSorted[nextKey].MarkType == RegionMarkType.BothHaHb)
                                {
                                    ToBeSorted[thisKey].HLessAlgoForB = ToBeSorted[nextKey].HMoreAlgoForB;
                                    ToBeSorted[thisKey].HMoreAlgoForB = ToBeSorted[thisKey].HLessAlgoForB;
                                    break;
                                }
                            }
                        }

                    }
                    else if (ToBeSorted[thisKey].MarkType == RegionMarkType.CoreHb)
                    {
                        // Mirror of the outer case: a core mark takes the outer strand's branch
                        // from the nearest later outer or shared mark.
                        int nextK = k + 1;
                        // look for the bigger Ha type answer
                        for (; nextK < regionHKey.Count - 1; nextK++)
                        {
                            Int64 nextKey = regionHKey[nextK];
                            if (ToBeSorted[nextKey].MarkType == RegionMarkType.OuterHa | ToBeSorted[nextKey].MarkType == RegionMarkType.BothHaHb) // finding the region with Ha type required
                            {
                                ToBeSorted[thisKey].HLessAlgoForA = ToBeSorted[nextKey].HLessAlgoForA;
                                ToBeSorted[thisKey].HMoreAlgoForA = ToBeSorted[thisKey].HLessAlgoForA;
                                break;
                            }
                        }
                        // Backward fallback for the outer branch, taking the More side of the
                        // nearest earlier mark.
                        if (ToBeSorted[thisKey].HLessAlgoForA.HasValue == false)
                        {
                            nextK = (k - 1);
                            // look backword for the larger Ha type answer
                            for (; nextK >= 1; nextK--)
                            {
                                Int64 nextKey = regionHKey[nextK];
                                if (ToBeSorted[nextKey].MarkType == RegionMarkType.OuterHa | ToBeSorted[nextKey].MarkType == RegionMarkType.BothHaHb)
                                {
                                    ToBeSorted[thisKey].HLessAlgoForA = ToBeSorted[nextKey].HMoreAlgoForA;
                                    ToBeSorted[thisKey].HMoreAlgoForA = ToBeSorted[thisKey].HLessAlgoForA;
                                    break;
                                }
                            }
                        }
                    }
                }
                // setup the seed values
                for (int k = 0; k < regionHKey.Count; k++)
                {
                    // Seeds sit one third of the way toward each neighbour. Example with marks 10
                    // and 400: the first mark's More seed is 0.667·10 + 0.333·400 ≈ 139.9, and the
                    // last mark's Less seed is 0.667·400 + 0.333·10 ≈ 270.1.
                    Int64 thisKey = regionHKey[k];
                    if (k == 0)
                    {
                        // The first mark has nothing below it; the MinValue seed is never tried,
                        // because the solve loops skip the Less side of index 0.
                        ToBeSorted[thisKey].RegionLessVarValueSeed = double.MinValue;
                        ToBeSorted[thisKey].RegionMoreVarValueSeed = 0.667 * ToBeSorted[thisKey].MarkValueDbl + 0.333 * ToBeSorted[regionHKey[k + 1]].MarkValueDbl;
                    }
                    else if (k != regionHKey.Count - 1)
                    {
                        ToBeSorted[thisKey].RegionLessVarValueSeed = 0.667 * ToBeSorted[thisKey].MarkValueDbl + 0.333 * ToBeSorted[regionHKey[k - 1]].MarkValueDbl;
                        ToBeSorted[thisKey].RegionMoreVarValueSeed = 0.667 * ToBeSorted[thisKey].MarkValueDbl + 0.333 * ToBeSorted[regionHKey[k + 1]].MarkValueDbl;

                    }
                    else if (k == regionHKey.Count - 1)
                    {
                        ToBeSorted[thisKey].RegionLessVarValueSeed = 0.667 * ToBeSorted[thisKey].MarkValueDbl + 0.333 * ToBeSorted[regionHKey[k - 1]].MarkValueDbl;
                        // Likewise the last mark's More seed is never tried, because the loops
                        // skip the More side of the last index.
                        ToBeSorted[thisKey].RegionMoreVarValueSeed = double.MaxValue;
                    }
                    else
                        CalcHaHbH.LoggerWriter.WriteLine("Should not be here");

                }
                // With four or more marks, the end marks copy the branches of their inner
                // neighbours, so seeds next to the ends carry strand states; with two or three
                // marks the ends keep whatever they already had.
                if (ToBeSorted.Count >= 4) // special handle the end point special arrangement
                {
                    Int64 dummy = ToBeSorted.Keys[1];
                    ToBeSorted.First().Value.HMoreAlgoForA = ToBeSorted[dummy].HLessAlgoForA;
                    ToBeSorted.First().Value.HMoreAlgoForB = ToBeSorted[dummy].HLessAlgoForB;
                    Int64 dummyLast = ToBeSorted.Keys[ToBeSorted.Count - 2];
                    ToBeSorted.Last().Value.HLessAlgoForA = ToBeSorted[dummyLast].HMoreAlgoForA;
                    ToBeSorted.Last().Value.HLessAlgoForB = ToBeSorted[dummyLast].HMoreAlgoForB;
                }
            }

            #endregion


            #region internal leading up calculation functions 

            /// <summary>
            /// Updates the strain history after a converged solve. eam becomes the largest strain
            /// reached so far. If the new strain exceeds the old maximum strain, eap is set to
            /// where an elastic unload from eam along slope A*E would reach zero load.
            /// </summary>
            public void LoadAfterValueAfterScuccessCalc()
            {
                // The new maximum is the larger of the converged strain and the previous maximum.
                // Example: old eam 0.25 and ea 0.3 give eam 0.3; with Halb 2000, area 0.5 and
                // modulus 50000, eap = 0.3 − 2000/25000 = 0.22.
                valAftLoading.eam = Math.Max(this.ea, this.valBfLoading.eam);
                if (this.ea > this.valBfLoading.eam)
                {
                    valAftLoading.eap = this.valAftLoading.eam - this.Halb / (this.condVal.AConductorArea * this.condVal.outerStrand.EfinalModulusElasticity);
                }
                else
                {
                    // When the strain did not pass the old maximum, the strand stayed on or below
                    // its old elastic line, so the old zero-load strain still holds.
                    valAftLoading.eap = this.valBfLoading.eap;
                }

                valAftLoading.ebm = Math.Max(this.eb, this.valBfLoading.ebm);
                // Core history moves only when the core is active (modulus above 1) and its strain
                // passed the old maximum; otherwise the old ebp carries over.
                if (this.eb > this.valBfLoading.ebm && this.condVal.coreStrand.EfinalModulusElasticity > 1)
                {
                    valAftLoading.ebp = this.valAftLoading.ebm - this.Hblb / (this.condVal.AConductorArea * this.condVal.coreStrand.EfinalModulusElasticity);
                }
                else
                {
                    valAftLoading.ebp = this.valBfLoading.ebp;
                }
            }
            #endregion
        }





        /// <summary>
        /// Solves for the outer strain ea at a given H and TC with no prior history, then derives
        /// er from the catenary strain so that later calculators can use er as a fixed offset.
        /// </summary>
        public class InitialInstallation : AllCalculation
        {
            #region Override insert function for Initial installation
            public bool useRegionsOptimazation;

            /// <summary>
            /// Sets two bounds on ea, 0.001 and 50 (keys are strain × 1000), and passes them
            /// through HRegionSort. That call recomputes both seeds from the neighbouring mark, so
            /// the seeds set here are replaced: 0.667·0.001 + 0.333·50 ≈ 16.65 above the low mark
            /// and 0.667·50 + 0.333·0.001 ≈ 33.35 below the high mark.
            /// </summary>
            public void InitHcalaucationRegions()
            {
                // This step is to derive the answer's region

                useRegionsOptimazation = true; // queue size one for now
                // Marks from an earlier solve are dropped, so each solve starts from the two fixed
                // bounds.
                EaCalcRegions.Clear();
                // else case range mark the top most and bottom most marks
                // 1st lower-bound
                CalculationRegionMark markLowLimit = new CalculationRegionMark();
                markLowLimit.MarkType = RegionMarkType.MarkLowLimit;
                markLowLimit.MarkValueDbl = 0.001;
                markLowLimit.RegionLessVarValueSeed = 0.0005;
                markLowLimit.RegionMoreVarValueSeed = 0.0015;
                markLowLimit.MarkValueInt = 1;
                markLowLimit.VarType = VariableMarkType.eAisVariable;
                EaCalcRegions.Add(markLowLimit.MarkValueInt, markLowLimit);
                // 2rd higher bound
                CalculationRegionMark markHighLimit = new CalculationRegionMark();
                markHighLimit.MarkType = RegionMarkType.MarkHighLimit;
                markHighLimit.MarkValueDbl = 50;
                markHighLimit.RegionLessVarValueSeed = 25;
                markHighLimit.RegionMoreVarValueSeed = 90;
                markHighLimit.MarkValueInt = 50000;
                markHighLimit.VarType = VariableMarkType.eAisVariable;
                EaCalcRegions.Add(markHighLimit.MarkValueInt, markHighLimit);

                // Than check if within My region of calculation of Ha or Hb by tersting the number
                HRegionSort(EaCalcRegions);
            }
            #endregion

            public WeatherCase dominatedWeatherCase = null;

            /// <summary>
            /// A fresh installation has no history: with eap = eam = 0, every positive strain falls
            /// on the loading curve or its extension, and any strain of 0 or less gives zero load.
            /// </summary>
            public InitialInstallation()
            {
                this.valBfLoading.eap = 0;
                this.valBfLoading.eam = 0;
                this.valBfLoading.ebp = 0;
                this.valBfLoading.ebm = 0;
            }

            /// <summary>
            /// 
            /// General form of target function to be convered to root is Halb+Hblb-H
            /// 
            /// Base on region function , the derivatives of Halb and Hblb to unknow T,or H are different
            /// and the new values comes in the form of Ha, Hap,Hae, Ha5, Hb, Hbp, Hbe, Hb5
            /// The derivative of  Halb with respect to H is defined in this function
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// 
            /// </summary>


            protected double  HalbGradientEa()
            {
                // Slope of Halb with respect to ea, one formula per branch; the tests mirror those
                // in HaPlusHbMinusH so Newton uses the slope of the branch that was actually
                // evaluated. The slack branch returns 0, which ends the Newton loop.
                double toReturn = 0;
                if (this.ea > 0.5 && this.ea > this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.outerStrand.a6;
                }
                else if (this.valBfLoading.eam < this.ea && this.ea <= 0.5)
                {
                    // Term-by-term derivative of a0 + a1·ea + … + a4·ea⁴, times the area.
                    toReturn = this.condVal.AConductorArea * ( this.condVal.outerStrand.a1 + 2 * this.condVal.outerStrand.a2 * this.ea + 3 * this.condVal.outerStrand.a3 * Math.Pow(this.ea, 2) + 4 * this.condVal.outerStrand.a4 * Math.Pow(this.ea, 3));
                }
                else if (this.ea > this.valBfLoading.eap && this.ea <= this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.outerStrand.EfinalModulusElasticity;
                }
                else
                {
                    toReturn = 0;
                }
                return toReturn;
            }

            protected double HblbGradientEa()
            {
                // the Hblb gradient with respect to unknown H in directive calculation
                // conjunction with Halb And unknow T,
                // which gap is closing up on a substirred target convergence basis.
                // the cut-off target function(equalibrium equation) is :
                //                                     D(Halb+Hblb-H)
                // derived basis of the equation is :  --------------   = 0
                //                                         D(H)
                double toReturn = 0;
                // Core switched off: it adds no load, so it adds no slope.
                if (condVal.coreStrand.EfinalModulusElasticity <= 1)
                    return toReturn;
                // In this calculator eb = ea + eaT − ebT, so deb/dea = 1 and the slope with
                // respect to eb is also the slope with respect to ea.
                if (this.eb > 0.5 && this.eb > this.valBfLoading.ebm )
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.b6 );
                }
                else if (this.eb > this.valBfLoading.ebm && this.eb <= 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.b1 + 2 * this.condVal.coreStrand.b2 * this.eb + 3 * this.condVal.coreStrand.b3 * Math.Pow(this.eb, 2) + 4 * this.condVal.coreStrand.b4 * Math.Pow(this.eb, 3));
                }
                else if (this.eb > this.valBfLoading.ebp && this.eb <= this.valBfLoading.ebm )
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.coreStrand.EfinalModulusElasticity ;
                }
                else
                {
                    toReturn = 0;
                }
                return toReturn;
            }
            /// <summary>
            /// Residual with ea as the unknown and H fixed. It also recomputes eb, every branch
            /// component, eS and er for the current ea, so the gradient routines and
            /// LoadAfterValueAfterScuccessCalc called afterwards read values for this same ea.
            /// </summary>
            protected double HaPlusHbMinusH()
            {
                // convert temperature (current temperature) errect to core to core and back to core http://en.wikipedia.org/wiki/Thermal_expansion
                this.eaT = this.condVal.outerStrand.CTE * (this.TC - this.condVal.TR_RefT);
                // the core CTE should be converted to core to core and back
                // if core modulus of elasticity is greater than 1 continue with the calculation
                // otherwise set equal to zero
                if (this.condVal.coreStrand.EfinalModulusElasticity > 1)
                {
                    this.ebT = this.condVal.coreStrand.CTE * (this.TC - this.condVal.TR_RefT);
                    // The core's strain follows the outer strain, shifted by the difference in
                    // free thermal growth. Example: ea=0.2, eaT=0.03 and ebT=0.01 give eb=0.22.
                    this.eb = this.ea + this.eaT - this.ebT;
                }
                else
                {
                    this.ebT = 0;
                    this.eb = 0;

                }
                double toReturn = 0;
                // Branch choice for the outer load. Example with eap=0.1 and eam=0.3: ea=0.6 uses
                // the straight extension, 0.4 the loading polynomial, 0.2 the elastic line
                // A·E·(0.2−0.1), and 0.05 gives zero load.
                if (this.ea > 0.5 && this.ea > this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.outerStrand.a5 + this.condVal.outerStrand.a6 * (this.ea - 0.5));
                    this.Ha0 = 0;
                    this.Hae = 0;
                    this.Hap = 0;
                    this.Ha5 = toReturn;
                }
                else if (this.valBfLoading.eam <this.ea && this.ea <= 0.5 )
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.outerStrand.a0 + this.condVal.outerStrand.a1 * this.ea + this.condVal.outerStrand.a2 * Math.Pow(this.ea, 2) + this.condVal.outerStrand.a3 * Math.Pow(this.ea , 3) + this.condVal.outerStrand.a4 * Math.Pow(this.ea , 4));
                    this.Ha0 = 0;
                    this.Hae = 0;
                    this.Hap = toReturn;
                    this.Ha5 = 0;
                }
                else if (this.ea > this.valBfLoading.eap && this.ea <= this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.outerStrand.EfinalModulusElasticity * (this.ea - this.valBfLoading.eap));
                    this.Ha0 = 0;
                    this.Hae = toReturn;
                    this.Hap = 0;
                    this.Ha5 = 0;
                }
                else if (this.ea <= this.valBfLoading.eap && toReturn==0)
                {
                    toReturn = 0;
                    this.Ha0 = toReturn;
                    this.Hae = 0;
                    this.Hap = 0;
                    this.Ha5 = 0;
                }

                // Halb is stored before toReturn is reused for the core load, so the outer result
                // is kept.
                this.Halb = toReturn;

                // eb is exactly 0 when the core is switched off above; the core load and its
                // components are then cleared.
                if (this.eb == 0)
                {
                    this.Hblb = 0;
                    this.Hb0 = 0;
                    this.Hbe = 0;
                    this.Hbp = 0;
                    this.Hb5 = 0;
                }
                else{
                // Same four-branch choice for the core, using ebp, ebm and the b-coefficients.
                if (this.eb > 0.5 && this.eb > this.valBfLoading.ebm )
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.b5 + this.condVal.coreStrand.b6 * (this.eb - 0.5));
                    this.Hb0 = 0;
                    this.Hbe = 0;
                    this.Hbp = 0;
                    this.Hb5 = toReturn;
                }
                else if (this.valBfLoading.ebm < this.eb && this.eb <= 0.5 )
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.b0 + this.condVal.coreStrand.b1 * this.eb + this.condVal.coreStrand.b2 * Math.Pow(this.eb, 2) + this.condVal.coreStrand.b3 * Math.Pow(this.eb, 3) + this.condVal.coreStrand.b4 * Math.Pow(this.eb, 4));
                    this.Hb0 = 0;
                    this.Hbe = 0;
                    this.Hbp = toReturn;
                    this.Hb5 = 0;
                }
                else if (this.eb > this.valBfLoading.ebp && this.eb <= this.valBfLoading.ebm )
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.EfinalModulusElasticity * (this.eb - this.valBfLoading.ebp));
                    this.Hb0 = 0;
                    this.Hbe = toReturn;
                    this.Hbp = 0;
                    this.Hb5 = 0;
                }
                else if (this.eb <= this.valBfLoading.ebp && toReturn==0)
                {
                    toReturn = 0;
                    this.Hb0 = toReturn;
                    this.Hbe = 0;
                    this.Hbp = 0;
                    this.Hb5 = 0;
                }
                this.Hblb = toReturn;
                }


                #region the physics calculation for sag tension using correct Ha stress tensor but not the H value
                // With H fixed, eS does not depend on ea; it is recomputed here so er = eS − eaT −
                // ea follows the current ea. Example: S=1000, w=1, H=5000 gives wS/2H = 0.1 and L
                // = 10000·sinh(0.1) ≈ 1001.67, so with I=0 eS ≈ 0.167.
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                double dumpp1 = Math.Pow(this.condVal.Sinclination, 2);
                double dumps1 = Math.Pow(this.condVal.Sspan, 2);
                double dumps2 = Math.Pow(HDivWbSinhYZ, 2);
                // first calculage eS
                this.eS = 100 * Math.Sqrt(dumpp1 + dumps2) / Math.Sqrt(dumps1 + dumpp1) - 100;
                this.er = this.eS - this.eaT - this.ea;
                #endregion

                // Zero when the two strand loads together carry exactly H; positive when the
                // strands would carry more than H at this strain.
                toReturn = this.Halb +this.Hblb - this.H;
                return toReturn;
            }
            #region 
            // Implemented the following gradient since they are known closed form
            protected double HaPlusHbMinusHGradientEa()
            {
                // H does not depend on ea here, so unlike the H solves no −1 term is added.
                double dumpd1 = this.HalbGradientEa();
                double dumpd2 = this.HblbGradientEa();
                return dumpd1+dumpd2;
            }

               /// <summary>
               /// Bisection on ea between the Newton points stored in bisectPairs; it is used only
               /// after every seed has failed.
               /// </summary>
               private bool BisectInitialInstallation()
                {
                    bool toReturn = false;
                    // Needs both a positive and a negative residual from the Newton attempts;
                    // without them there is nothing to bracket.
                    if(this.bisectPairs.pMark.MarkValue==double.MaxValue | this.bisectPairs.nMark.MarkValue==double.MinValue)
                    {
                        return(false);
                    }

                    double NewtonX_I, NewtonEr_I;
                    toReturn = false;
                    // Example: MaxIteration 30 allows 3000 midpoints before giving up.
                    int litterMax = 100 * Math.Max(this.MaxIteration, 20);
                    int k = litterMax;
                    while (!toReturn)
                    {
                        NewtonX_I = (this.bisectPairs.pMark.MarkValue + this.bisectPairs.nMark.MarkValue)/2;
                        // Each midpoint goes through the full residual, so eb, er and the branch
                        // components are up to date when convergence is detected.
                        this.ea = NewtonX_I;
                        NewtonEr_I = this.HaPlusHbMinusH();
                        if (Math.Abs(NewtonEr_I) <= CalcHaHbH.Convergence)
                        {
                            this.bisectPairs.shrinkAndUpdateBisectMark(this.ea, NewtonEr_I);
                            
                            #region  physics compute residule check
                            // Repeats the eS and er computation with the converged ea and the
                            // fixed H.
                            double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                            double Wb_over_2T = Wb / (2 * this.H);
                            double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                            double dumpp1 = Math.Pow(this.condVal.Sinclination, 2);
                            double dumps1 = Math.Pow(this.condVal.Sspan, 2);
                            double dumps2 = Math.Pow(HDivWbSinhYZ, 2);

                            // first calculage eS
                            this.eS = 100 * Math.Sqrt(dumpp1 + dumps2) / Math.Sqrt(dumps1 + dumpp1) - 100;
                            this.er = this.eS - this.ea - this.eaT;

                            #endregion
                            
                            #region merge to the last portion as long as new calculation
                            // Must follow the converged residual evaluation, because it reads ea,
                            // eb, Halb and Hblb as that evaluation left them.
                            LoadAfterValueAfterScuccessCalc();
                            // Update the location registers
                            #endregion


                            Sag = DoCalcSagFt(this);
                            TargetConvergence = Math.Abs(NewtonEr_I);
                            toReturn = true;
                            break;
                        }
                        k--;
                        if (k <= 0)
                        {
                            break;
                        }
                        // The midpoint replaces the mark on its residual's side, which halves the
                        // bracket each pass.
                        this.bisectPairs.shrinkAndUpdateBisectMark(this.ea, NewtonEr_I);
                    }
                    return toReturn;
                }

                /// <summary>
                /// Newton iteration on ea from the value the caller put in ea. A proposed step
                /// outside the first and last marks becomes a halfway move toward the violated
                /// bound; for example ea=10 with a proposed 80 moves to (10+50)/2 = 30. Each
                /// evaluated point is recorded in bisectPairs for the fallback.
                /// </summary>
                private bool OneSeedCalcNewton()
                {
                    bool toReturn = false;
                    double Newtonp1 = this.HaPlusHbMinusH();
                    // update location registers
                    this.bisectPairs.updateMark(ea, Newtonp1);
                    #region dect if negative gradient about the potorial multi-seed soltion
                    double Newtondp1dx = this.HaPlusHbMinusHGradientEa();
                    // Computed before the loop; a zero slope here gives an infinite proposal,
                    // which the bound checks turn into a halfway move toward a mark.
                    double Newtongx = ea - Newtonp1 / Newtondp1dx; // next intermediate solution
                    #endregion
                    int k = 0;
                    // The loop runs at least 20 times even when MaxIteration is smaller.
                    for (; k < Math.Max(this.MaxIteration, 20); k++)
                    {
                        if (Math.Abs(Newtonp1) <= CalcHaHbH.Convergence)
                        {
                            break;
                        }

                        // Detect of the next calcalates seed position is inside the region
                        if (Newtongx > this.EaCalcRegions.Last().Value.MarkValueDbl)
                            this.ea = (this.ea + this.EaCalcRegions.Last().Value.MarkValueDbl) / 2;
                        else if (Newtongx < this.EaCalcRegions.First().Value.MarkValueDbl)
                            this.ea = (this.ea + this.EaCalcRegions.First().Value.MarkValueDbl) / 2;
                        else
                            this.ea = Newtongx;

                        Newtonp1 = this.HaPlusHbMinusH();
                        // update location registers
                        this.bisectPairs.updateMark(ea, Newtonp1);
                        #region dect if negative gradient inside the region calculation
                        Newtondp1dx = this.HaPlusHbMinusHGradientEa();
                        // A zero slope inside the loop, as on the slack branch, stops the
                        // iteration; success is then judged by the last residual.
                        if (Newtondp1dx != 0)
                            Newtongx = this.ea - Newtonp1 / Newtondp1dx; // next intermediate solution
                        else
                            break;
                        #endregion
                    }
                    if (Math.Abs(Newtonp1) <= CalcHaHbH.Convergence)
                    {
                        #region if success then load the after condition
                        double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                        double Wb_over_2T = Wb / (2 * this.H);
                        double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                        double dumpp1 = Math.Pow(this.condVal.Sinclination, 2);
                        double dumps1 = Math.Pow(this.condVal.Sspan, 2);
                        double dumps2 = Math.Pow(HDivWbSinhYZ, 2);

                        // first calculage eS
                        this.eS = 100 * Math.Sqrt(dumpp1 + dumps2) / Math.Sqrt(dumps1 + dumpp1) - 100;
                        this.er = this.eS - this.ea - this.eaT;
                        LoadAfterValueAfterScuccessCalc();
                        // Update the location registers
                        Sag = DoCalcSagFt(this);
                        // Magnitude of the converged residual; the failure branch below keeps the
                        // signed value.
                        TargetConvergence = Math.Abs(Newtonp1);
                        #endregion
                        return true;
                    }
                    else
                    {
                        TargetConvergence = Newtonp1;
                        return false;
                    }
                }

            #endregion

            /// <summary>
            /// Entry point; needs H, TC, effectiveWeightForCalc and condVal set beforehand. It
            /// tries Newton from the seeds on both sides of each mark, in ascending order, and
            /// stops at the first convergence. If none converges it bisects between the best
            /// positive and negative residuals seen. Results are read from ea, er, Sag and
            /// TargetConvergence.
            /// </summary>
            public void DoCalcInitialInstallationEa()
            {
                this.bisectPairs.clear();
                #region calulate the eS for newton iteration residule in the direvitive
                // eS depends only on H and the weight, which stay fixed through this solve, so it
                // is computed once before any seed is tried.
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                double dumpp1 = Math.Pow(this.condVal.Sinclination, 2);
                double dumps1 = Math.Pow(this.condVal.Sspan, 2);
                double dumps2 = Math.Pow(HDivWbSinhYZ, 2);

                // first calculage eS
                this.eS = 100 * Math.Sqrt(dumpp1 + dumps2) / Math.Sqrt(dumps1 + dumpp1) - 100;

                #endregion
                // Rebuilding the marks here also resets them for each call, and with only the two
                // fixed bounds HRegionSort gives the seeds 16.65 and 33.35.
                this.InitHcalaucationRegions();
                this.useRegionsOptimazation = true;


                //DO THE FOLLOWING CALCULATION
                // Ia. Sag on designated temperature, default to Ice Load Temperature
                //      (a) with ice and wind, 
                //      (b) with ice only
                // Ib. Vertical and horizontal components of conductor tension.
                // IIa. Sag,total conductor-diameter wind load at max. temp.
                // IIb. Sag, no wind, ice(if given), max temperature; ice only (no wind), max temperature
                // III. Sag, no wind, max. temp; ice (if any), initial unloaded tension and temp.
                // IV. Clearance based on the following electrical conductor temperature and maximum sag utilization rules:
                // Transmission Lines 69 kV and Above:
                // 1. Sag, no wind, max.temp;with ice potential for increased sag required completly filled in
                // 2. Sag, no wind, max.30 ? C; with ice potential for increased sag required completly filled in


                if (this.useRegionsOptimazation==false)
                {
                    if (OneSeedCalcNewton() == false)
                    {
                        this.Sag = -100;

                    }
                    this.dumpResults();
                }


                #region implementation of Region in sortedlist minus one from the count Using spliting Newton method
                else
                {
                    // Seed order with marks 0.001 and 50: index 0 tries only its More seed
                    // (≈16.65) and index 1 only its Less seed (≈33.35), since the first mark has
                    // no lower interval and the last no upper one.
                    IList<Int64> regionKeys = this.EaCalcRegions.Keys;
                    int keyInd = 0;
                    bool calculationSuccess = false;
                    for (; keyInd < regionKeys.Count; keyInd++)
                    {
                        Int64 ThisKey= regionKeys[keyInd];
                        if (keyInd > 0)
                        {
                                this.ea = EaCalcRegions[ThisKey].RegionLessVarValueSeed;
                                // Each attempt starts from the seed just written into ea and
                                // overwrites ea, er and the components; after a failure the next
                                // seed starts fresh but bisectPairs keeps the points visited.
                                if (OneSeedCalcNewton())
                                {
                                    EaCalcRegions[ThisKey].RegionLessCalcResult = true;
                                    calculationSuccess = true;
                                    EaCalcRegions[ThisKey].RegionLessTargetValueReached = this.TargetConvergence;
                                    break;
                                }
                                else
                                {
                                    EaCalcRegions[ThisKey].RegionLessCalcResult = false;
                                    EaCalcRegions[ThisKey].RegionLessTargetValueReached = this.TargetConvergence;
                                }
                        }
                        if (keyInd != regionKeys.Count - 1)
                        {
                            // proceed only with the search
                                this.ea = EaCalcRegions[ThisKey].RegionMoreVarValueSeed;
                                if (OneSeedCalcNewton())
                                {
                                    EaCalcRegions[ThisKey].RegionMoreCalcResult = true;
                                    calculationSuccess = true;
                                    EaCalcRegions[ThisKey].RegionMoreTargetValueReached = this.TargetConvergence;
                                    break;
                                }
                                else
                                {
                                    EaCalcRegions[ThisKey].RegionMoreCalcResult = false;
                                    EaCalcRegions[ThisKey].RegionMoreTargetValueReached = this.TargetConvergence;
                                }
                        }

                    }
                    // Runs only when every seed failed; its result is not returned, so success or
                    // failure is seen through TargetConvergence and Sag.
                    if (calculationSuccess == false)
                        calculationSuccess = BisectInitialInstallation();
                    this.dumpResults();
                    return; // returns of type void
                }
                #endregion
            }
            #region Variables for internal logic
            /// <summary>
            /// Marks on the ea axis, keyed by strain × 1000.
            /// </summary>
            private SortedList<Int64, CalculationRegionMark> EaCalcRegions = new SortedList<long, CalculationRegionMark>();
            #endregion
        }
        /// <summary>
        /// Finds the horizontal tension at which the outer strand has just gone slack, so the core
        /// carries all of H. ea is pinned at the outer strand's zero-load strain eap and HalbCalc
        /// returns 0 for this type. At each trial H, eaCalc and ebCalc derive the temperature that
        /// puts the outer strand at that strain.
        /// </summary>
        public class KneePointAfterInitialInstallation : AllCalculation
        {
            /// <summary>
            /// kneePoint calcualtion, two major objectives, one update before loading condition
            /// this.valBfLoading.eap;
            /// this.ea
            /// this.valBfLoading.eam
            /// this.valBfLoading.ebp
            /// this.valBfLoading.ebm
            /// in accordance with the persior load condition
            /// also retrieve before loading condition
            /// in the after resolive base is the actual loading after the operation , all Ha and Hb
            /// </summary>
            /// 
            public void InitBeforeLoadCondition(StrainLoadingValue pastStrainVal)
            {
                this.valBfLoading.eap = pastStrainVal.eap;
                // ea is pinned to eap here and is not changed by the solve; eaCalc and ebCalc
                // derive TC from it instead of the reverse.
                this.ea = this.valBfLoading.eap;
                this.valBfLoading.eam = pastStrainVal.eam;
                this.valBfLoading.ebp = pastStrainVal.ebp;
                this.valBfLoading.ebm = pastStrainVal.ebm;
            }
            /// <summary>
            ///  the Halb derivative on H is 0, since in KneePoint each individual Ha, Hb loads in different path
            ///  that after it load, it should call 10 yr creep instead of KneePoint for the next round of calcualtion
            ///  the Halbebmxx derivative on H is nonzero
            ///  the target function to standard form of f(,Halb, Hlbd on H) is :    f = Halb + Hblb - H = 0
            ///  the derivative on unknown H is :  df/d(H) = sum(all sub-functions's derivative) -1 = 0
            /// </summary>
            /// 


            protected double HalbGradientH()
            {
                // HalbCalc returns 0 for this calculator type, so the outer load contributes no
                // slope.
                return 0;
            }
            protected double HblbGradientH()
            {
                // the Hblb gradient with respect to unknown H in directive calculation
                // conjunction with Halb And unknow T,
                // which gap is closing up on a substirred target convergence basis.
                // the cut-off target function(equalibrium equation) is :
                //                                     D(Halb+Hblb-H)
                // derived basis of the equation is :  --------------   = 0
                //                                         D(H)
                double toReturn = 0;
                double Wb;
                // Besides returning eb, ebCalc rewrites eS and TC for the current H, so the branch
                // tests below see the strain at this H.
                this.eb = CalcHaHbH.ebCalc(this.condVal, this.effectiveWeightForCalc, this);
                Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                // for closed equation form calculation
                double dumpr1 = HDivWbSinhYZ / (Math.Sqrt(Math.Pow(this.condVal.Sspan, 2) + Math.Pow(this.condVal.Sinclination, 2)) * Math.Sqrt(Math.Pow(this.condVal.Sinclination, 2) + Math.Pow(HDivWbSinhYZ, 2)));
                double dumpr2 = dumpr1 * ((200 / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T) - 100 * this.condVal.Sspan * Math.Cosh(Wb_over_2T) / this.H);
                // Here eb = eS − er − CTEb·(eS − er − ea)/CTEa, so deb/dH = deS/dH·(1 −
                // CTEb/CTEa). Example: core CTE 0.0006 and outer 0.0012 halve the slope. Equal
                // CTEs make it zero.
                double dumpr3 = dumpr2 * (1-this.condVal.coreStrand.CTE/this.condVal.outerStrand.CTE);
                if (this.eb > 0.5)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.b6 * dumpr3);
                }
                else if (this.eb > this.valBfLoading.ebm && this.eb <= 0.5)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.b1 * dumpr3 + 2 * this.condVal.coreStrand.b2 * this.eb * dumpr3 + 3 * this.condVal.coreStrand.b3 * Math.Pow(this.eb, 2) * dumpr3 + 4 * this.condVal.coreStrand.b4 * Math.Pow(this.eb, 3) * dumpr3);
                }
                else if (this.eb > this.valBfLoading.ebp && this.eb <= this.valBfLoading.ebm)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.coreStrand.EfinalModulusElasticity * dumpr3;
                }
                else
                {
                    #region use heuristic scheme to calculate numberic difficult to get better
                    // Numeric fallback: a forward difference over an H step of 0.001, using the
                    // Hblb stored by the last residual evaluation as the base value; H is restored
                    // afterwards.
                    double H_bk = this.H;
                    double Hblb_bk = this.Hblb;
                    double increment = 1e-3;
                    this.H = H_bk + increment;

                    double dumpr = CalcHaHbH.HblbCalc(this.condVal, this.effectiveWeightForCalc, this);
                    // return the varlable
                    toReturn = (dumpr - Hblb_bk) / increment;
                    this.H = H_bk;
                    CalcHaHbH.PrintLoggin("Use heuristics to calculate directives");
                    #endregion
                }
                return toReturn;
            }
            /// <summary>
            /// Halb is 0 for this type, so the residual reduces to Hblb − H: zero when the core
            /// alone carries H.
            /// </summary>
            protected double HaPlusHbMinusH()
            {
                this.Halb = CalcHaHbH.HalbCalc(this.condVal, this.effectiveWeightForCalc, this);
                this.Hblb = CalcHaHbH.HblbCalc(this.condVal, this.effectiveWeightForCalc, this);
                return this.Halb + this.Hblb - this.H;
            }

            /// <summary>
            /// H enters the residual directly, so its derivative −1 is added to the strand slopes.
            /// </summary>
            protected double HaPlusHbMinusHGradientH()
            {
                double dumpd1 = this.HalbGradientH();
                double dumpd2 = this.HblbGradientH();
                double toReturn = dumpd1 + dumpd2 - 1;
                return toReturn;
            }

            /// <summary>
            /// DoCalckneekpoint include a secant method iteration 
            /// </summary>
            public void DoCalcKneePointH()
            {
                // With the core switched off nothing can carry H once the outer strand is slack,
                // so sentinel values are written and no solve is attempted.
                if (condVal.coreStrand.EfinalModulusElasticity <= 1)
                    // checking value for consistancy
                {
                    this.H = 0;
                    this.TC = -100;
                    this.Sag = 0;
                }
                else
                {
                    this.bisectPairs.clear();

                    // Newton starts from the H already set by the caller; H divides in the
                    // catenary terms, so it must be nonzero.
                    double HaPlusHbMinusH1st = this.HaPlusHbMinusH();
                    double HaPlusHbMinusHGradientH1st = this.HaPlusHbMinusHGradientH();
                    // The first proposal uses the slope at the starting H; these steps are not
                    // clamped to any region.
                    double newtonXk = this.H - HaPlusHbMinusH1st / HaPlusHbMinusHGradientH1st;
                    for (int k = 0; k < Math.Max(this.MaxIteration, 20); k++)
                    {
                        dumpResults();
                        if (Math.Abs(HaPlusHbMinusH1st) <= CalcHaHbH.Convergence)
                        {
                            break;
                        }
                        this.H = newtonXk;
                        HaPlusHbMinusH1st = this.HaPlusHbMinusH();
                        HaPlusHbMinusHGradientH1st = this.HaPlusHbMinusHGradientH();
                        newtonXk = this.H - HaPlusHbMinusH1st / HaPlusHbMinusHGradientH1st;
                    }
                    // On success the history update and sag use the converged H and the TC derived
                    // for it; on failure H and Sag get −100 and TargetConvergence 100.
                    if (Math.Abs(HaPlusHbMinusH1st) <= CalcHaHbH.Convergence)
                    {
                        this.LoadAfterValueAfterScuccessCalc();
                        // the calculation of Sag tension is calculated with effectiveWeightForCalc
                        this.Sag = DoCalcSagFt(this);

                        this.TargetConvergence = Math.Abs(HaPlusHbMinusH1st);
                        dumpResults();
                    }
                    else
                    {
                        this.TargetConvergence = 100;
                        this.H = -100;
                        this.Sag = -100;
                    }
                }
            }
        }
        /// <summary>
        /// Solves for H at a given temperature TC, weight and er, with the strain history in
        /// valBfLoading choosing each strand's branch. Region marks in H bound the Newton steps and
        /// supply the seeds, and bisection is the fallback.
        /// </summary>
        public class SagAtGivenTCalc : AllCalculation
        {
            #region Override insert function for Initial installation
            public bool useRegionsOptimazation;

            /// <summary>
            /// Private, so the list of the same name in NYearCreepCalc is a separate object;
            /// DoCalcSagAtGivenT always works on this one.
            /// </summary>
            private SortedList<Int64, CalculationRegionMark> HCalcRegions = new SortedList<long, CalculationRegionMark>();

            /// <summary>
            /// Builds the H marks where each strand changes branch at the current TC and er,
            /// between a floor of 10 and a ceiling of twice the rated tension.
            /// </summary>
            public void InitHCalculationRegions()
            {
                // this step is to derive the answer's region with usage of HCalcRegions
                HCalcRegions.Clear();
                #region sort out anwer region look for Ha within bound region
                // Marks are built for three histories: both strands loaded only up to 0.5 (with
                // outer eap strictly below eam); no history at all; or either strand taken past
                // 0.5 after a load. Any other history leaves the list empty, and OneSeedCalcNewton
                // then stops after the first check, so only the starting H is tested.
                if (this.valBfLoading.eap < this.valBfLoading.eam && this.valBfLoading.eam <= 0.5 && this.valBfLoading.ebp <= this.valBfLoading.ebm && this.valBfLoading.ebm <= 0.5)
                {
                    useRegionsOptimazation = true;
                }
                else if (this.valBfLoading.eap == this.valBfLoading.eam && this.valBfLoading.ebp == this.valBfLoading.ebm
                            && this.valBfLoading.eam == 0 && this.valBfLoading.ebm == 0)
                {
                    useRegionsOptimazation = true;
                }
                else if ((this.valBfLoading.eap < this.valBfLoading.eam && this.valBfLoading.eam > 0.5) || (this.valBfLoading.ebp < this.valBfLoading.ebm && this.valBfLoading.ebm > 0.5))
                {
                    useRegionsOptimazation = true;
                }
                else
                {
                    useRegionsOptimazation = false;
                    return;
                }
                // This step is to derive the answer's region

                // else case range mark the top most and bottom most marks
                // 1st lower-bound
                CalculationRegionMark markLowLimit = new CalculationRegionMark();
                markLowLimit.MarkType = RegionMarkType.MarkLowLimit;
                // Floor for H; key 10 is the rounded value.
                markLowLimit.MarkValueDbl = 10;
                markLowLimit.MarkValueInt = 10; // may have trada off in here
                markLowLimit.VarType = VariableMarkType.HisVariable;
                HCalcRegions.Add(markLowLimit.MarkValueInt, markLowLimit);




                // A mark for the outer eap exists only when the strand has a positive zero-load
                // strain.
                if (this.valBfLoading.eap > 0)
                {
                    // x = eap + er + eaT; the outer strand sits exactly at eap when eS equals x.
                    double h_first_dect = 6 * (this.valBfLoading.eap + this.er + this.condVal.outerStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_first_dect > 0)
                    {
                        // The parabolic estimate eS ≈ 100·w²S²/(24H²) solved for H gives H =
                        // 5·S·w/√(6x). Example: S=1000, w=1 and x=0.1 give √0.6 ≈ 0.775 and H ≈
                        // 6455.
                        h_first_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_first_dect);
                        CalculationRegionMark Hait = new CalculationRegionMark();
                        Hait.MarkValueDbl = h_first_dect;
                        // Convert.ToInt64 rounds to the nearest integer, halves going to the even
                        // one, so two breakpoints less than about 1 apart can share a key.
                        Hait.MarkValueInt = Convert.ToInt64(Hait.MarkValueDbl) ;
                        Hait.MarkType = RegionMarkType.OuterHa;
                        Hait.VarType = VariableMarkType.HisVariable;
                        // Lower H means a longer cable and more strain, so below this mark the
                        // outer strand is on the elastic line and above it slack.
                        Hait.HLessAlgoForA = HaAlgorithmType.Hae;
                        Hait.HMoreAlgoForA = HaAlgorithmType.Ha0;
                        HCalcRegions.Add(Hait.MarkValueInt, Hait);
                    }
                }
                if (this.valBfLoading.ebp > 0)
                {
                    double h_sec_dect = 6 * (this.valBfLoading.ebp + this.er + this.condVal.coreStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_sec_dect > 0)
                    {
                        h_sec_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_sec_dect);
                        Int64 Hbitkey = Convert.ToInt64(h_sec_dect);
                        // A breakpoint that rounds onto an existing key shares that mark, which
                        // becomes BothHaHb unless it is already a core mark; the Hb fields below
                        // are written onto it either way.
                        if (HCalcRegions.ContainsKey(Hbitkey))
                        {
                            CalculationRegionMark Hibt = HCalcRegions[Hbitkey];
                            if (Hibt.MarkType != RegionMarkType.CoreHb)
                                Hibt.MarkType = RegionMarkType.BothHaHb;
                        }
                        else
                        {
                            CalculationRegionMark Hibt = new CalculationRegionMark();
                            Hibt.MarkValueInt = Hbitkey;
                            Hibt.MarkType = RegionMarkType.CoreHb;
                            HCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                        }
                        HCalcRegions[Hbitkey].MarkValueDbl = h_sec_dect;
                        HCalcRegions[Hbitkey].VarType = VariableMarkType.HisVariable;
                        // Below the ebp mark the core is on its elastic line, above it slack.
                        HCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hbe;
                        HCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hb0;
                    }
                }
                // The eam breakpoint is used only for maxima strictly between 0 and 0.5; at or
                // past 0.5 the straight-extension mark below covers the change.
                if (this.valBfLoading.eam > 0 && this.valBfLoading.eam < 0.5)
                {
                    double h_third_dect = 6 * (this.valBfLoading.eam + this.er + this.condVal.outerStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_third_dect > 0)
                    {
                        h_third_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_third_dect);
                        Int64 Haitkey = Convert.ToInt64(h_third_dect);
                        if (HCalcRegions.ContainsKey(Haitkey))
                        {
                            CalculationRegionMark Hait = HCalcRegions[Haitkey];
                            if (Hait.MarkType != RegionMarkType.OuterHa)
                                Hait.MarkType = RegionMarkType.BothHaHb;
                        }
                        else
                        {
                            CalculationRegionMark Hait = new CalculationRegionMark();
                            Hait.MarkValueInt = Haitkey;
                            Hait.MarkType = RegionMarkType.OuterHa;
                            HCalcRegions.Add(Hait.MarkValueInt, Hait);
                        }
                        HCalcRegions[Haitkey].MarkValueDbl = h_third_dect;
                        HCalcRegions[Haitkey].VarType = VariableMarkType.HisVariable;
                        // Below the eam mark the strand is past its maximum and on the loading
                        // polynomial; above it, on the elastic line.
                        HCalcRegions[Haitkey].HLessAlgoForA = HaAlgorithmType.Hap;
                        HCalcRegions[Haitkey].HMoreAlgoForA = HaAlgorithmType.Hae;
                    }
                }

                if (this.valBfLoading.ebm > 0 && this.valBfLoading.ebm < 0.5)
                {
                    double h_fourth_dect = 6 * (this.valBfLoading.ebm + this.er + this.condVal.coreStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_fourth_dect > 0)
                    {
                        h_fourth_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_fourth_dect);
                        Int64 Hbitkey = Convert.ToInt64(h_fourth_dect);
                        if (HCalcRegions.ContainsKey(Hbitkey))
                        {
                            CalculationRegionMark Hibt = HCalcRegions[Hbitkey];
                            if (Hibt.MarkType != RegionMarkType.CoreHb)
                                Hibt.MarkType = RegionMarkType.BothHaHb;
                        }
                        else
                        {
                            CalculationRegionMark Hibt = new CalculationRegionMark();
                            Hibt.MarkValueInt = Hbitkey;
                            Hibt.MarkType = RegionMarkType.CoreHb;
                            HCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                        }
                        HCalcRegions[Hbitkey].MarkValueDbl = h_fourth_dect;
                        HCalcRegions[Hbitkey].VarType = VariableMarkType.HisVariable;
                        HCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hbp;
                        HCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hbe;
                    }
                }

                {
                    // The breakpoint at strain 0.5 is always computed when its x is positive;
                    // below it the straight extension applies and above it the polynomial.
                    double h_fivth_dect = 6 * (0.5 + this.er + this.condVal.outerStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_fivth_dect > 0)
                    {
                        h_fivth_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_fivth_dect);
                        Int64 Haitkey = Convert.ToInt64(h_fivth_dect);
                        if (HCalcRegions.ContainsKey(Haitkey))
                        {
                            CalculationRegionMark Hait = HCalcRegions[Haitkey];
                            if (Hait.MarkType != RegionMarkType.OuterHa)
                                Hait.MarkType = RegionMarkType.BothHaHb;
                        }
                        else
                        {
                            CalculationRegionMark Hait = new CalculationRegionMark();
                            Hait.MarkValueInt = Haitkey;
                            Hait.MarkType = RegionMarkType.OuterHa;
                            HCalcRegions.Add(Hait.MarkValueInt, Hait);
                        }
                        HCalcRegions[Haitkey].MarkValueDbl = h_fivth_dect;
                        HCalcRegions[Haitkey].VarType = VariableMarkType.HisVariable;
                        HCalcRegions[Haitkey].HLessAlgoForA = HaAlgorithmType.Ha5;
                        HCalcRegions[Haitkey].HMoreAlgoForA = HaAlgorithmType.Hap;
                    }
                }
                {
                    double h_sixth_dect = 6 * (0.5 + this.er + this.condVal.coreStrand.CTE * (this.TC - this.condVal.TR_RefT));
                    if (h_sixth_dect > 0)
                    {
                        h_sixth_dect = 5 * this.condVal.Sspan * this.effectiveWeightForCalc / Math.Sqrt(h_sixth_dect);
                        Int64 Hbitkey = Convert.ToInt64(h_sixth_dect);
                        if (HCalcRegions.ContainsKey(Hbitkey))
                        {
                            CalculationRegionMark Hibt = HCalcRegions[Hbitkey];
                            if (Hibt.MarkType != RegionMarkType.CoreHb)
                                Hibt.MarkType = RegionMarkType.BothHaHb;
                        }
                        else
                        {
                            CalculationRegionMark Hibt = new CalculationRegionMark();
                            Hibt.MarkValueInt = Hbitkey;
                            Hibt.MarkType = RegionMarkType.CoreHb;
                            HCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                        }
                        HCalcRegions[Hbitkey].MarkValueDbl = h_sixth_dect;
                        HCalcRegions[Hbitkey].VarType = VariableMarkType.HisVariable;
                        HCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hb5;
                        HCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hbp;
                    }
                }

                {
                    // Ceiling mark at twice the rated tension, well above any tension the strands
                    // are expected to carry.
                    double h_seventh_dect_1 = 2 * this.condVal.RTSUltimateTension;
                    CalculationRegionMark markHighLimit1 = new CalculationRegionMark();
                    Int64 Hbitkey = Convert.ToInt64(h_seventh_dect_1);
                    markHighLimit1.MarkValueInt = Convert.ToInt64(Hbitkey);
                    markHighLimit1.MarkValueDbl = h_seventh_dect_1;
                    markHighLimit1.MarkType = RegionMarkType.EaEbPostiveLimit;
                    markHighLimit1.VarType = VariableMarkType.HisVariable;
                    HCalcRegions.Add(markHighLimit1.MarkValueInt, markHighLimit1);
                }




                // Than check if within My region of calculation of Ha or Hb by tersting the number
                HRegionSort(HCalcRegions);

                #endregion
            }
            #endregion



            public override void dumpResults()
            {
                base.dumpResults();
                if (this.useRegionsOptimazation == false)
                    return;
                IList<Int64> RegionHkeys = this.HCalcRegions.Keys;
                for (int regioni = 0; regioni < RegionHkeys.Count; regioni++)
                {
                    Int64 key = RegionHkeys[regioni];
                }

            }

            /// <summary>
            /// Copies the history used for branch choice; NYearCreepCalc overrides it to store the
            /// history elsewhere and start from zero.
            /// </summary>
            public virtual void InitBeforeLoadCondition(StrainLoadingValue pastStrainVal)
            {
                this.valBfLoading.eap = pastStrainVal.eap;
                this.valBfLoading.eam = pastStrainVal.eam;
                this.valBfLoading.ebp = pastStrainVal.ebp;
                this.valBfLoading.ebm = pastStrainVal.ebm;
            }

            /// <summary>
            /// 
            /// General form of target function to be convered to root is Halb+Hblb-H
            /// 
            /// Base on region function , the derivatives of Halb and Hblb to unknow T,or H are different
            /// and the new values comes in the form of Ha, Hap,Hae, Ha5, Hb, Hbp, Hbe, Hb5
            /// The derivative of  Halb with respect to H is defined in this function
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// 
            /// </summary>
            /// <returns></returns>
            ///

            protected double HalbGradientH()
            {
                // the Halb gradient with respect to unknown H in directive calculation
                // conjunction with Halb And unknow T,
                // which gap is closing up on a substirred target convergence basis.
                // the cut-off target function(equalibrium equation) is :
                //                                     D(Halb+Hblb-H)
                // derived basis of the equation is :  --------------   = 0
                //                                         D(H)
                double toReturn = 0;
                // With TC and er fixed, ea = eS − er − eaT, so dea/dH equals deS/dH, which
                // CoshSinder2 computes the same way as in the knee-point gradient.
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                // for closed equation form calculation
                double CoshSinder1 = HDivWbSinhYZ / (Math.Sqrt(Math.Pow(this.condVal.Sspan, 2) + Math.Pow(this.condVal.Sinclination, 2)) * Math.Sqrt(Math.Pow(this.condVal.Sinclination, 2) + Math.Pow(HDivWbSinhYZ, 2)));
                double CoshSinder2 = CoshSinder1 * ((200 / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T) - 100 * this.condVal.Sspan * Math.Cosh(Wb_over_2T) / this.H);

                // The branch tests follow HalbCalc, so the slope matches the branch the last
                // residual used.
                if (ea > 0.5 && ea > this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.outerStrand.a6 * CoshSinder2);
                }
                else if (this.valBfLoading.eam < ea && ea <= 0.5)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.outerStrand.a1 * CoshSinder2 + 2 * this.condVal.outerStrand.a2 * ea * CoshSinder2 + 3 * this.condVal.outerStrand.a3 * Math.Pow(ea, 2) * CoshSinder2 + 4 * this.condVal.outerStrand.a4 * Math.Pow(ea, 3) * CoshSinder2);
                }
                else if (ea > this.valBfLoading.eap && ea <= this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.outerStrand.EfinalModulusElasticity * CoshSinder2;
                }
                else
                {
                    // On the slack branch the slope is zero and the caller's Newton loop stops.
                    PrintLoggin(" HalbGradientH direvitive = 0");
                    toReturn = 0;
                }
                return toReturn;
            }
            /// <summary>
            /// A considered technical decision is recommended. It probably has improved the convergence
            /// property for all the case.
            /// 
            /// </summary>
            /// <returns></returns>
            protected double HblbGradientH()
            {
                double toReturn = 0;
                // Core switched off: no load and no slope.
                if (this.condVal.coreStrand.EfinalModulusElasticity <= 1)
                    return toReturn;
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over2T);
                // for closed equation form calculation
                double SinSinder1 = Math.Sqrt(Math.Pow(this.condVal.Sspan, 2) + Math.Pow(this.condVal.Sinclination, 2));
                double SinSinder2 = Math.Sqrt(Math.Pow(this.condVal.Sinclination, 2) + Math.Pow(HDivWbSinhYZ, 2));
                double CoshSinder1 = HDivWbSinhYZ / (SinSinder1 * SinSinder2);
                // deb/dH also equals deS/dH, because ebT depends only on TC.
                double CoshSinder2 = CoshSinder1 * ((200 / this.effectiveWeightForCalc) * Math.Sinh(Wb_over2T) - 100 * this.condVal.Sspan * Math.Cosh(Wb_over2T) / this.H);
                #region turn on and off the focus on the gradient descent

                if (eb > 0.5 && eb > this.valBfLoading.ebm)
                {
                    toReturn = this.condVal.AConductorArea * (this.condVal.coreStrand.b6 * CoshSinder2);
                }
                else if (this.valBfLoading.ebm < eb && this.eb <= 0.5 && this.valBfLoading.ebm < 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.b1 * CoshSinder2 + 2 * this.condVal.coreStrand.b2 * this.eb * CoshSinder2 + 3 * this.condVal.coreStrand.b3 * Math.Pow(this.eb, 2) * CoshSinder2 + 4 * this.condVal.coreStrand.b4 * Math.Pow(this.eb, 3) * CoshSinder2);
                }
                else if (this.eb > this.valBfLoading.ebp & this.eb <= this.valBfLoading.ebm )
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.coreStrand.EfinalModulusElasticity * CoshSinder2;
                }
                else
                {
                    toReturn = 0;
                #endregion
                }
                return toReturn;
            }
            /// <summary>
            /// HalbCalc and HblbCalc derive ea and eb from the current H and TC and store them, so
            /// the gradient methods called next read the strains of this same H.
            /// </summary>
            protected double HaPlusHbMinusH()
            {
                this.Halb = CalcHaHbH.HalbCalc(this.condVal, this.effectiveWeightForCalc, this);
                this.Hblb = CalcHaHbH.HblbCalc(this.condVal, this.effectiveWeightForCalc, this);
                return this.Halb + this.Hblb - this.H;
            }

            /// <summary>
            /// H enters the residual directly, hence the −1.
            /// </summary>
            protected double HaPlusHbMinusHGradientH()
            {
                double dumpd1 = this.HalbGradientH();
                double dumpd2 = this.HblbGradientH();
                double toReturn = dumpd1 + dumpd2 - 1;
                return toReturn;
            }

            /// <summary>
            /// Bisection on H between the Newton points stored in bisectPairs, used when every seed
            /// failed.
            /// </summary>
            private bool BisectSagAtGivenT()
            {
                bool toReturn = false;
                if (this.bisectPairs.pMark.MarkValue == double.MaxValue | this.bisectPairs.nMark.MarkValue == double.MinValue)
                {
                    return (false);
                }

                double NewtonX_I, NewtonEr_I;
                toReturn=false;
                int litterMax=100*Math.Max(this.MaxIteration,20);
                int k=litterMax;
                while (!toReturn)
                {
                    // Midpoint of the current bracket in H.
                    NewtonX_I = (this.bisectPairs.pMark.MarkValue + this.bisectPairs.nMark.MarkValue) / 2;
                    this.H = NewtonX_I;
                    NewtonEr_I = this.HaPlusHbMinusH();
                    if (Math.Abs(NewtonEr_I) <= CalcHaHbH.Convergence)
                    {
                        this.bisectPairs.shrinkAndUpdateBisectMark(this.H, NewtonEr_I);
                        this.LoadAfterValueAfterScuccessCalc();
                        this.Sag = DoCalcSagFt(this);

                        // The signed residual is stored here, unlike the initial-installation
                        // bisection, which stores its magnitude.
                        this.TargetConvergence=NewtonEr_I;
                        toReturn = true;
                        break;
                    }
                    k--;
                    if (k <= 0)
                    {
                        break;
                    }
                    this.bisectPairs.shrinkAndUpdateBisectMark(this.H, NewtonEr_I);
                }
                return toReturn;
            }


            /// <summary>
            /// Newton iteration on H from the value the caller put in H, recording each point in
            /// bisectPairs.
            /// </summary>
            private bool OneSeedCalcNewton()
            {
                bool toReturn = false;
                double Newtonpk = this.HaPlusHbMinusH();
                // update location registers
                this.bisectPairs.updateMark(H, Newtonpk);
                double NewtondXk = this.HaPlusHbMinusHGradientH();
                double NewtonXkp1 = H - Newtonpk / NewtondXk;
                for (int k = 0; k < Math.Max(this.MaxIteration, 20); k++)
                {
                    if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                    {
                        break;
                    }
                    // With no marks there are no bounds to keep the steps in, and the loop stops
                    // after the convergence check.
                    if (HCalcRegions.Count == 0)
                    {
                        break;
                    }
                    // Steps beyond the last mark move halfway from the current H to that
                    // mark. Steps below the first mark move halfway from the current H to it.
                    if (NewtonXkp1 > this.HCalcRegions.Last().Value.MarkValueDbl)
                        H = (H + this.HCalcRegions.Last().Value.MarkValueDbl) / 2;
                    else if (NewtonXkp1 < this.HCalcRegions.First().Value.MarkValueDbl)
                        H = (H + this.HCalcRegions.First().Value.MarkValueDbl) / 2;
                    else
                        H = NewtonXkp1;

                    Newtonpk = this.HaPlusHbMinusH();
                    // update location registers
                    this.bisectPairs.updateMark(this.H, Newtonpk);
                    NewtondXk = this.HaPlusHbMinusHGradientH();
                    // A zero slope, as when both strands are slack, stops the iteration.
                    if (NewtondXk != 0)
                        NewtonXkp1 = H - Newtonpk / NewtondXk;
                    else
                        break;
                }
                if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                {
                    #region if success then load the after condition
                    // Runs only after convergence, so the stored history reflects the strains at
                    // the final H.
                    this.LoadAfterValueAfterScuccessCalc();
                    // Update the location registers
                    Sag = DoCalcSagFt(this);

                    this.TargetConvergence=Newtonpk;
                    #endregion
                    return true;
                }
                else
                {
                    TargetConvergence = Newtonpk;
                    return false;
                }
            }

            /// <summary>
            /// Entry point; needs TC, er, effectiveWeightForCalc and valBfLoading set. Without
            /// marks Newton starts from the current H; with marks it tries the seeds on each side
            /// of every mark in ascending H and falls back to bisection.
            /// </summary>
            public void DoCalcSagAtGivenT()
            {
                this.bisectPairs.clear();
                // Builds the marks from the current TC, er and history, so those must be set
                // before this call.
                this.InitHCalculationRegions();


                //DO THE FOLLOWING CALCULATION
                // Ia. Sag on designated temperature, default to Ice Load Temperature
                //      (a) with ice and wind, 
                //      (b) with ice only
                // Ib. Vertical and horizontal components of conductor tension.
                // IIa. Sag,total conductor-diameter wind load at max. temp.
                // IIb. Sag, no wind, ice(if given), max temperature; ice only (no wind), max temperature
                // III. Sag, no wind, max. temp; ice (if any), initial unloaded tension and temp.
                // IV. Clearance based on the following electrical conductor temperature and maximum sag utilization rules:
                // Transmission Lines 69 kV and Above:
                // 1. Sag, no wind, max.temp;with ice potential for increased sag required completly filled in
                // 2. Sag, no wind, max.30 ? C; with ice potential for increased sag required completly filled in


                if (this.useRegionsOptimazation == false)
                {
                    // else oject as usual
                    if (OneSeedCalcNewton() == false)
                    {
                        // Failure sentinels for the path without marks.
                        this.H = -100;
                        this.Sag = -100;
                    }
                    
                        this.dumpResults();
                    

                }


                #region implementation of Region in sortedlist minus one from the count Using spliting Newton method
                else
                {
                    IList<Int64> regionKeys = this.HCalcRegions.Keys;
                    int keyInd = 0;
                    bool calculationSuccess = false;
                    for (; keyInd < regionKeys.Count; keyInd++)
                    {
                        Int64 ThisKey = regionKeys[keyInd];
                        if (keyInd > 0)
                        {
                                // The Less seed lies one third of the way from this mark toward
                                // the previous one; for the first inner mark above the floor of
                                // 10, that is close to the mark itself.
                                this.H = HCalcRegions[ThisKey].RegionLessVarValueSeed;
                                if (OneSeedCalcNewton())
                                {
                                    HCalcRegions[ThisKey].RegionLessCalcResult = true;
                                    calculationSuccess = true;
                                    HCalcRegions[ThisKey].RegionLessTargetValueReached = TargetConvergence;
                                    break;
                                }
                                else
                                {
                                    HCalcRegions[ThisKey].RegionLessCalcResult = false;
                                    HCalcRegions[ThisKey].RegionLessTargetValueReached = TargetConvergence;
                                }
                        }
                        if (keyInd != regionKeys.Count - 1)
                        {
                                this.H = HCalcRegions[ThisKey].RegionMoreVarValueSeed;
                                if (OneSeedCalcNewton())
                                {
                                    HCalcRegions[ThisKey].RegionMoreCalcResult = true;
                                    calculationSuccess = true;
                                    HCalcRegions[ThisKey].RegionMoreTargetValueReached = TargetConvergence;
                                    break;
                                }
                                else
                                {
                                    HCalcRegions[ThisKey].RegionMoreCalcResult = false;
                                    HCalcRegions[ThisKey].RegionMoreTargetValueReached = TargetConvergence;
                                }
                        }

                    }
                    // Runs only when every seed failed; success or failure shows in
                    // TargetConvergence and Sag, not in a return value.
                    if (calculationSuccess == false)
                        calculationSuccess = BisectSagAtGivenT();
                    this.dumpResults();
                    return;
                }
                #endregion
            }
        }
        /// <summary>
        /// Adds weather to the given-temperature H solve: InitBeforeLoadCondition turns a
        /// WeatherCase into TC and an effective weight, and the inherited solve does the rest.
        /// </summary>
        public class WindTAndIceLoadSag : SagAtGivenTCalc
        {
            public double iceTin;
            public double wi;
            public double Vwmph;
            public double Ww;
            public double Wwi;
            public override void dumpResults()
            {
                base.dumpResults();
            }
            /// <summary>
            /// Computes the same resultant load as WeatherCase.calculateEffectiveWindAndIceLoad but
            /// keeps wi, Ww and Wwi in fields. It sets TC and the weight, so no other setup of
            /// those is needed.
            /// </summary>
            public void InitBeforeLoadCondition(StrainLoadingValue pastStrainVal, WeatherCase WindIceWethCaseIn)
            {
                this.TC = WindIceWethCaseIn.WireTempT;
                this.iceTin = WindIceWethCaseIn.WireIceThickness;
                this.Vwmph = WindIceWethCaseIn.WindVelocity;
                // π·t·(D+t) is the area of an ice ring of thickness t around diameter D; zero
                // thickness gives zero ice weight.
                this.wi = WindIceWethCaseIn.WireIceDensity * Math.PI * WindIceWethCaseIn.WireIceThickness * (this.condVal.OutsideDiameter + WindIceWethCaseIn.WireIceThickness) / 144;
                this.Ww = WindIceWethCaseIn.AirDensityFactor * System.Math.Pow(WindIceWethCaseIn.WindVelocity, 2) * ((this.condVal.OutsideDiameter + 2 * WindIceWethCaseIn.WireIceThickness) / 12);
                // Example: w + wi = 1.5 and Ww = 2 give √(2.25 + 4) = 2.5, and KnescConstant is
                // then added outside the root.
                this.Wwi = Math.Sqrt(Math.Pow(this.condVal.wUnitWeight + this.wi, 2) + Math.Pow(this.Ww, 2)) + WindIceWethCaseIn.KnescConstant;
                // This becomes the w used in every catenary expression of the solve.
                this.effectiveWeightForCalc = this.Wwi;
                this.valBfLoading.eap = pastStrainVal.eap;
                this.valBfLoading.eam = pastStrainVal.eam;
                this.valBfLoading.ebp = pastStrainVal.ebp;
                this.valBfLoading.ebm = pastStrainVal.ebm;
            }
            /// <summary>
            ///  Here I need to do the work to loading various boundarycondition
            ///  Put beforeLoadingCOndition into local varible
            ///  Do the calculation
            ///  Reload the calcalculation result into After condition
            /// </summary>
            public void DoCalcWindIceSag()
            {

                this.bisectPairs.clear();
                // H is not set by InitBeforeLoadCondition, so the value left in H is the starting
                // point when no marks are built.
                this.DoCalcSagAtGivenT();
            }
        }
        /// <summary>
        /// Given a sag, finds the temperature at which the cable reaches it.
        /// InitBeforeLoadCondition turns the sag into a fixed H, and the solve varies TC until the
        /// strand loads match that H.
        /// </summary>
        public class TemperatureAtMaxSagCalculation : AllCalculation
        {
            #region Override insert function for temperature at different eaT ebT
            public bool useRegionsOptimazation;

            private SortedList<Int64, CalculationRegionMark> TCalcRegions = new SortedList<long, CalculationRegionMark>();

            /// <summary>
            /// Builds temperature marks only when both strands were loaded strictly below 0.5 with
            /// eap below eam; otherwise it returns before touching TCalcRegions.
            /// </summary>
            public void InitHcalaucationRegions()
            {
                // This step is to derive the answer's region
                if (this.valBfLoading.eap < this.valBfLoading.eam & this.valBfLoading.eam < 0.5 & this.valBfLoading.ebp < this.valBfLoading.ebm & this.valBfLoading.ebm < 0.5)
                {
                    useRegionsOptimazation = true;
                }
                else
                {
                    useRegionsOptimazation = false;
                    return;
                }
                TCalcRegions.Clear();
                // else case range mark the top most and bottom most marks
                // 1st lower-bound
                CalculationRegionMark markLowLimit = new CalculationRegionMark();
                markLowLimit.MarkType = RegionMarkType.MarkLowLimit;
                // Floor of −50 degrees; keys are temperature × 100, so −5000.
                markLowLimit.MarkValueDbl = -50;
                markLowLimit.MarkValueInt = -5000;
                markLowLimit.VarType = VariableMarkType.TisVariable;
                TCalcRegions.Add(markLowLimit.MarkValueInt, markLowLimit);
                // 2nd lower-bound
                // The first choice Sg, no wind , t_max;           eaT = CTE*(TCmax-to)
                // The second choice Sh, no ice max wind, t_eIW;   eaT = CTE*(TCeIW-to)

                // Sa and Sb unwind ice after effect
                // Sc and Sd unwind ice effect
                double dect_0 = (1 / this.condVal.outerStrand.CTE * (this.eS - this.valBfLoading.eap - this.er) + this.condVal.TR_RefT);
                CalculationRegionMark Hait = new CalculationRegionMark();
                Hait.MarkValueDbl = dect_0;
                Hait.MarkValueInt = Convert.ToInt64(Hait.MarkValueDbl * 100);
                Hait.MarkType = RegionMarkType.OuterHa;
                Hait.VarType = VariableMarkType.TisVariable;
                // Higher temperature lowers the strain, so below this mark the outer strand is on
                // the elastic line and above it slack.
                Hait.HLessAlgoForA = HaAlgorithmType.Hae;
                Hait.HMoreAlgoForA = HaAlgorithmType.Ha0;
                TCalcRegions.Add(Hait.MarkValueInt, Hait);
                dect_0 = (1 / this.condVal.coreStrand.CTE * (this.eS - this.valBfLoading.ebp - this.er) + this.condVal.TR_RefT);
                Int64 Hbitkey = Convert.ToInt64(dect_0 * 100);
                // A core breakpoint landing on the key of an outer one makes the mark BothHaHb;
                // the Hb fields are then written onto that shared mark.
                if (TCalcRegions.ContainsKey(Hbitkey))
                {
                    CalculationRegionMark Hibt = TCalcRegions[Hbitkey];
                    if (Hibt.MarkType == RegionMarkType.OuterHa)
                        Hibt.MarkType = RegionMarkType.BothHaHb;
                }
                else
                {
                    CalculationRegionMark Hibt = new CalculationRegionMark();
                    Hibt.MarkValueInt = Hbitkey;
                    Hibt.MarkType = RegionMarkType.CoreHb;
                    TCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                }
                TCalcRegions[Hbitkey].MarkValueDbl = dect_0;
                TCalcRegions[Hbitkey].VarType = VariableMarkType.TisVariable;
                TCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hbe;
                TCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hb0;
                // -max{As, Bs}. nowind, only max(As1,Bs1) switch weth,

                // The forth choice Sa, no wind, t_norm/nowind;    eaT = CTE*(TCax-to)
                // Previel ice only i.e chi**1 with no wind and max iceload is the only critical istuition
                dect_0 = (1 / this.condVal.outerStrand.CTE * (this.eS - this.valBfLoading.eam - this.er) + this.condVal.TR_RefT);
                Int64 Hiat = Convert.ToInt64(dect_0 * 100);
                if (TCalcRegions.ContainsKey(Hiat))
                {
                    CalculationRegionMark Haiti = TCalcRegions[Hiat];
                    if (Haiti.MarkType == RegionMarkType.CoreHb)
                        Haiti.MarkType = RegionMarkType.BothHaHb;
                }
                else
                {
                    CalculationRegionMark Haiti = new CalculationRegionMark();
                    Haiti.MarkValueInt = Hiat;
                    Haiti.MarkType = RegionMarkType.OuterHa;
                    TCalcRegions.Add(Haiti.MarkValueInt, Haiti);
                }
                TCalcRegions[Hiat].MarkValueDbl = dect_0;
                TCalcRegions[Hiat].VarType = VariableMarkType.TisVariable;
                TCalcRegions[Hiat].HLessAlgoForA = HaAlgorithmType.Hap;
                TCalcRegions[Hiat].HMoreAlgoForA = HaAlgorithmType.Hae;
                // The fifth choice Sb, no wind, t_norm/nowind;    eaT = CTE*(TCbx-to)
                dect_0 = (1 / this.condVal.coreStrand.CTE * (this.eS - this.valBfLoading.ebm - this.er) + this.condVal.TR_RefT);
                Hbitkey = Convert.ToInt64(dect_0 * 100);
                if (TCalcRegions.ContainsKey(Hbitkey))
                {
                    CalculationRegionMark Hibt = TCalcRegions[Hbitkey];
                    if (Hibt.MarkType == RegionMarkType.OuterHa)
                        Hibt.MarkType = RegionMarkType.BothHaHb;
                }
                else
                {
                    CalculationRegionMark Hibt = new CalculationRegionMark();
                    Hibt.MarkValueInt = Hbitkey;
                    Hibt.MarkType = RegionMarkType.CoreHb;
                    TCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                }
                TCalcRegions[Hbitkey].MarkValueDbl = dect_0;
                TCalcRegions[Hbitkey].VarType = VariableMarkType.TisVariable;
                TCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hbp;
                TCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hbe;
                // ta/wind unwind ice no effect in these region, forth, fifth choice
                // ha / Hb plays principle thing, ha/hb are different from ace/okinawt, no increacment

                // The Sixth choice Sc, with wind, t_max;          eaT = CTE*(TCcx-to)
                dect_0 = 1 / this.condVal.outerStrand.CTE * (this.eS - 0.5 - this.er) + this.condVal.TR_RefT;
                // The 0.5 breakpoints are kept only when they fall above zero degrees.
                if (dect_0 > 0)
                {
                    Hiat = Convert.ToInt64(dect_0 * 100);
                    if (TCalcRegions.ContainsKey(Hiat))
                    {
                        CalculationRegionMark Haiti = TCalcRegions[Hiat];
                        if (Haiti.MarkType == RegionMarkType.CoreHb)
                            Haiti.MarkType = RegionMarkType.BothHaHb;
                    }
                    else
                    {
                        CalculationRegionMark Haiti = new CalculationRegionMark();
                        Haiti.MarkValueInt = Hiat;
                        Haiti.MarkType = RegionMarkType.OuterHa;
                        TCalcRegions.Add(Haiti.MarkValueInt, Haiti);
                    }
                    TCalcRegions[Hiat].MarkValueDbl = dect_0;
                    TCalcRegions[Hiat].VarType = VariableMarkType.TisVariable;
                    TCalcRegions[Hiat].HLessAlgoForA = HaAlgorithmType.Ha5;
                    TCalcRegions[Hiat].HMoreAlgoForA = HaAlgorithmType.Hap;
                }
                dect_0 = 1 / this.condVal.coreStrand.CTE * (this.eS - 0.5 - this.er) + this.condVal.TR_RefT;
                if (dect_0 > 0)
                {
                    Hbitkey = Convert.ToInt64(dect_0 * 100);
                    if (TCalcRegions.ContainsKey(Hbitkey))
                    {
                        CalculationRegionMark Hibt = TCalcRegions[Hbitkey];
                        if (Hibt.MarkType == RegionMarkType.OuterHa)
                            Hibt.MarkType = RegionMarkType.BothHaHb;
                    }
                    else
                    {
                        CalculationRegionMark Hibt = new CalculationRegionMark();
                        Hibt.MarkValueInt = Hbitkey;
                        Hibt.MarkType = RegionMarkType.CoreHb;
                        TCalcRegions.Add(Hibt.MarkValueInt, Hibt);
                    }
                    TCalcRegions[Hbitkey].MarkValueDbl = dect_0;
                    TCalcRegions[Hbitkey].VarType = VariableMarkType.TisVariable;
                    TCalcRegions[Hbitkey].HLessAlgoForB = HbAlgorithmType.Hb5;
                    TCalcRegions[Hbitkey].HMoreAlgoForB = HbAlgorithmType.Hbp;
                }
                // return an seed value belong to uppermost limit
                dect_0 = Math.Max(1 / this.condVal.outerStrand.CTE * (this.eS - this.er) + this.condVal.TR_RefT,
                                   1 / this.condVal.coreStrand.CTE * (this.eS - this.er) + this.condVal.TR_RefT);
                // Ceiling mark: the larger of the two temperatures at which either strand's strain
                // falls to zero.
                CalculationRegionMark highLim = new CalculationRegionMark();
                Hbitkey = Convert.ToInt64(dect_0 * 100);
                // The key is bumped until free, so the ceiling never replaces an existing
                // breakpoint.
                while (TCalcRegions.ContainsKey(Hbitkey))
                    Hbitkey++;
                highLim.MarkValueInt = Hbitkey;
                highLim.MarkValueDbl = dect_0;
                highLim.MarkType = RegionMarkType.EaEbPostiveLimit;
                highLim.VarType = VariableMarkType.TisVariable;
                TCalcRegions.Add(highLim.MarkValueInt, highLim);





                // Than check if within My region of calculation of Ha or Hb by tersting the number
                HRegionSort(TCalcRegions);
            }
            #endregion



            public override void dumpResults()
            {
                base.dumpResults();
                if (this.useRegionsOptimazation == false)
                    return;
                IList<Int64> RegionHkeys = this.TCalcRegions.Keys;
                for (int regioni = 0; regioni < RegionHkeys.Count; regioni++)
                {
                    Int64 key = RegionHkeys[regioni];
                }

            }
            /// <summary>
            /// Turns the given sag into H with the parabolic relation H = wS²/(8·Sag). Example:
            /// w=1, S=1000 and Sag=25 give H = 1e6/200 = 5000. Sag, weight and conductor must be
            /// set before the call, and Sag must be nonzero.
            /// </summary>
            public void InitBeforeLoadCondition(StrainLoadingValue pastStrainVal)
            {
                if (this.Sag <= 0.1)
                {
                }
                this.H = this.effectiveWeightForCalc * Math.Pow(this.condVal.Sspan, 2) / (8 * this.Sag);
                #region calulate the eS for newton iteration residule in the direvitive
                // With H now fixed, eS is fixed too, so it is computed once here for the marks and
                // the residual.
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                double dumpp1 = Math.Pow(this.condVal.Sinclination, 2);
                double dumps1 = Math.Pow(this.condVal.Sspan, 2);
                double dumps2 = Math.Pow(HDivWbSinhYZ, 2);

                // first calculage eS
                this.eS = 100 * Math.Sqrt(dumpp1 + dumps2) / Math.Sqrt(dumps1 + dumpp1) - 100;

                #endregion
                this.valBfLoading.eap = pastStrainVal.eap;
                this.valBfLoading.eam = pastStrainVal.eam;
                this.valBfLoading.ebp = pastStrainVal.ebp;
                this.valBfLoading.ebm = pastStrainVal.ebm;
            }

            /// <summary>
            /// 
            /// General form of target function to be convered to root is Halb+Hblb-H
            /// 
            /// Base on region function , the derivatives of Halb and Hblb to unknow T,or H are different
            /// and the new values comes in the form of Ha, Hap,Hae, Ha5, Hb, Hbp, Hbe, Hb5
            /// The derivative of  Halb with respect to H is defined in this function
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// &varDt = (EPSa +er+AlphaaXT) --- Halbxx = AaXEPSaxET = AaXEaX(EPSa+er+AlphaaXT)
            ///                              d(Halb)/d(T)= AaXEaXCTE
            /// &varDt = (EPSb +er+AlphabXT) --- Halbxx = AbX(ao+a1X(EPSb+er+AlphaaXT)+a2X(EPSb+er+AlphaaXT)^2+a3X(EPSb+er+AlphaaXT)^3+a4X(EPSb+er+AlphaaXT)^4)
            ///                              d(Halb)/d(T)= AbX(a1CTE+2a2X(EPSb+er+AlphaaXT)A+3a3X(EPSb+er+AlphaaXT)^2+4a4X(EPSb+er+AlphaaXT)^3)
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// </summary>
            /// <returns></returns>
            /// 
            protected double HaPlusHbMinusH()
            {
                // With H fixed, HalbCalc and HblbCalc derive ea and eb from the current TC, so
                // changing TC is what moves the residual.
                this.Halb = CalcHaHbH.HalbCalc(this.condVal, this.effectiveWeightForCalc, this);
                this.Hblb = CalcHaHbH.HblbCalc(this.condVal, this.effectiveWeightForCalc, this);
                return this.Halb + this.Hblb - this.H;
            }
            /// <summary>
            /// A considered technical decision is recommended. It probably has improved the convergence
            /// property for all the case.
            /// 
            /// this.H is know
            /// </summary>
            /// <returns></returns>
            protected double HalbGradientTC()
            {
                // the Halb gradient with respect to unknown H in directive calculation
                // conjunction with Halb And unknow T,
                // which gap is closing up on a substirred target convergence basis.
                // the cut-off target function(equalibrium equation) is :
                //                                     D(Halb+Hblb-H)
                // derived basis of the equation is :  --------------   = 0
                //                                         D(T)
                double toReturn = 0;
                // With H fixed, eS and er are constant, so dea/dT = −CTE of the outer strand, and
                // each branch slope is multiplied by it.
                double dumpt = -this.condVal.outerStrand.CTE;
                if (this.ea > 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.outerStrand.a6 * dumpt);
                }
                else if (this.ea > this.valBfLoading.eam & this.ea <= 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.outerStrand.a1 * dumpt + 2 * this.condVal.outerStrand.a2 * this.ea * dumpt + 3 * this.condVal.outerStrand.a3 * Math.Pow(this.ea, 2) * dumpt + 4 * this.condVal.outerStrand.a4 * Math.Pow(this.ea, 3) * dumpt);
                }
                else if (this.ea > this.valBfLoading.eap & this.ea <= this.valBfLoading.eam)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.outerStrand.EfinalModulusElasticity * dumpt;
                }
                else
                {
                    // Numerical difficulty occurs classically in the discending branch of target function
                    double bk = this.TC;
                    // Numeric fallback: a forward difference over a 0.001-degree step from the
                    // stored Halb; TC is restored afterwards.
                    double H1 = this.Halb;
                    double increment = 1e-3;
                    this.TC = bk + increment;

                    double H2 = CalcHaHbH.HalbCalc(this.condVal, this.effectiveWeightForCalc, this);
                    toReturn = (H2 - H1) / increment;
                    this.TC = bk;
                    CalcHaHbH.PrintLoggin("Use heuristics to calculate directives");
                }

                return toReturn;
            }
            protected double HblbGradientTC()
            {
                // the Hblb gradient with respect to unknown H in directive calculation
                // conjunction with Halb And unknow T,
                // which gap is closing up on a substirred target convergence basis.
                // the cut-off target function(equalibrium equation) is :
                //                                     D(Halb+Hblb-H)
                // derived basis of the equation is :  --------------   = 0
                //                                         D(T)
                double toReturn = 0;
                // Core version: deb/dT = −CTE of the core.
                double dumpt = -this.condVal.coreStrand.CTE;
                if (this.eb > 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.b6 * dumpt);
                }
                else if (this.eb > this.valBfLoading.ebm & this.eb <= 0.5)
                {
                    toReturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.b1 * dumpt + 2 * this.condVal.coreStrand.b2 * this.eb * dumpt + 3 * this.condVal.coreStrand.b3 * Math.Pow(this.eb, 2) * dumpt + 4 * this.condVal.coreStrand.b4 * Math.Pow(this.eb, 3) * dumpt);
                }
                else if (this.eb > this.valBfLoading.ebp & this.eb <= this.valBfLoading.ebm)
                {
                    toReturn = this.condVal.AConductorArea * this.condVal.coreStrand.EfinalModulusElasticity * dumpt;
                }
                else
                {
                    // Numerical difficulty occurs classically in the discending branch of target function
                    double bk = this.TC;
                    // Same forward difference for the core load.
                    double H1 = this.Hblb;
                    double increment = 1e-3;
                    this.TC = bk + increment;

                    double H2 = CalcHaHbH.HblbCalc(this.condVal, this.effectiveWeightForCalc, this);
                    toReturn = (H2 - H1) / increment;
                    this.TC = bk;
                    CalcHaHbH.PrintLoggin("Use heuristics to calculate directives");
                }

                return toReturn;
            }
            /// <summary>
            /// H does not depend on TC, so no −1 term is added.
            /// </summary>
            protected double HaPlusHbMinusHGradientTC()
            {
                double dumpd1 = this.HalbGradientTC();
                double dumpd2 = this.HblbGradientTC();
                return dumpd1 + dumpd2;
            }


              private bool BisectTemperatureMaxSag()
                {
                    bool toReturn = false;
                    if (this.bisectPairs.pMark.MarkValue == double.MaxValue | this.bisectPairs.nMark.MarkValue == double.MinValue)
                    {
                        return (false);
                    }
                    double NewtonX_I,NewtonEr_I;
                    toReturn=false;
                    int litterMax=100*Math.Max(this.MaxIteration,20);
                    int k=litterMax;
                    // The bisection updates its marks with shrinkAndUpdateBisectMark, so a midpoint
                    // always replaces the mark on its residual's side.
                    while (!toReturn)
                        {
                            // Midpoint of the current bracket in temperature.
                            NewtonX_I = (this.bisectPairs.pMark.MarkValue + this.bisectPairs.nMark.MarkValue)/2;
                            this.TC = NewtonX_I;
                            NewtonEr_I = this.HaPlusHbMinusH();
                            if (Math.Abs(NewtonEr_I) <= CalcHaHbH.Convergence)
                            {
                                // Sag is not recomputed: it is the input from which
                                // InitBeforeLoadCondition derived H.
                                this.LoadAfterValueAfterScuccessCalc();
                                TargetConvergence = Math.Abs(NewtonEr_I);
                                toReturn=true;
                                break;
                            }
                            k--;
                            if (k <= 0)
                            {
                                break;
                            }
                            this.bisectPairs.shrinkAndUpdateBisectMark(this.TC, NewtonEr_I);
                        }
                    return toReturn;
                }


                /// <summary>
                /// Newton iteration on TC from the value the caller set, bounded by the temperature
                /// marks. Example: TC=30 with a proposed 200 and a top mark of 120 moves to
                /// (30+120)/2 = 75.
                /// </summary>
                private bool OneSeedCalcNewton()
                {
                    bool toReturn = false;
                    double Newtonpk = this.HaPlusHbMinusH();
                    // update location registers
                    this.bisectPairs.updateMark(this.TC, Newtonpk);
                    #region dect if negative gradient about the potorial multi-seed soltion
                    double NewtondXk = this.HaPlusHbMinusHGradientTC();
                    double NewtonXkp1 = TC - Newtonpk / NewtondXk;
                    #endregion
                    for (int k = 0; k < Math.Max(this.MaxIteration, 20); k++)
                    {
                        if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                        {
                            break;
                        }
                        // With no marks there are no bounds, and the loop stops after the
                        // convergence check.
                        if (TCalcRegions.Count == 0)
                        {
                            break;
                        }
                        if (NewtonXkp1 > this.TCalcRegions.Last().Value.MarkValueDbl)
                            this.TC = (this.TC + this.TCalcRegions.Last().Value.MarkValueDbl) / 2;
                        else if (NewtonXkp1 < this.TCalcRegions.First().Value.MarkValueDbl)
                            this.TC = (this.TC + this.TCalcRegions.First().Value.MarkValueDbl) / 2;
                        else
                            TC = NewtonXkp1;

                        Newtonpk = this.HaPlusHbMinusH();
                        // update location registers
                        this.bisectPairs.updateMark(this.TC, Newtonpk);
                        #region dect if negative gradient inside the region calculation
                        NewtondXk = this.HaPlusHbMinusHGradientTC();
                        // A zero slope stops the iteration; success is judged by the last
                        // residual.
                        if (NewtondXk != 0)
                            NewtonXkp1 = TC - Newtonpk / NewtondXk;
                        else
                            break;
                        #endregion
                    }

                    if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                    {
                        toReturn = true;
                    }

                    if (toReturn == false)
                    {
                        TargetConvergence = Newtonpk;
                    }
                    else
                    {
                        #region if success then load the after condition
                        // Only the strain history and residual are stored; the result is the
                        // temperature left in TC.
                        this.LoadAfterValueAfterScuccessCalc();
                        // Update the location registers
                        TargetConvergence = Math.Abs(Newtonpk);
                        #endregion
                    }
                    return toReturn;
                }

                /// <summary>
                /// Entry point; InitBeforeLoadCondition must run first, since the marks and
                /// residual need the H and eS it sets. With marks it tries seeds on each side of
                /// every mark in ascending temperature and falls back to bisection; without them
                /// Newton starts from the current TC.
                /// </summary>
                public void DoCalcTemperatureMaxSag()
                {
                    bisectPairs.clear();
                    this.InitHcalaucationRegions();


                    //DO THE FOLLOWING CALCULATION
                    // Ia. Sag on designated temperature, default to Ice Load Temperature
                    //      (a) with ice and wind, 
                    //      (b) with ice only
                    // Ib. Vertical and horizontal components of conductor tension.
                    // IIa. Sag,total conductor-diameter wind load at max. temp.
                    // IIb. Sag, no wind, ice(if given), max temperature; ice only (no wind), max temperature
                    // III. Sag, no wind, max. temp; ice (if any), initial unloaded tension and temp.
                    // IV. Clearance based on the following electrical conductor temperature and maximum sag utilization rules:
                    // Transmission Lines 69 kV and Above:
                    // 1. Sag, no wind, max.temp;with ice potential for increased sag required completly filled in
                    // 2. Sag, no wind, max.30 ? C; with ice potential for increased sag required completly filled in

                    if (this.useRegionsOptimazation == false)
                    {
                        // else oject as usual
                        if (OneSeedCalcNewton() == false)
                        {
                            // Failure sentinel for the path without marks.
                            this.Sag = -100;

                        }
                            this.dumpResults();
                    }


                    #region implementation of Region in sortedlist minus one from the count Using spliting Newton method
                    else
                    {
                        IList<Int64> regionKeys = this.TCalcRegions.Keys;
                        int keyInd = 0;
                        bool calculationSuccess = false;
                        for (; keyInd < regionKeys.Count; keyInd++)
                        {
                            Int64 ThisKey = regionKeys[keyInd];
                            if (keyInd > 0)
                            {
                                    // The Less seed lies one third of the way from this mark
                                    // toward the lower neighbour.
                                    this.TC = TCalcRegions[ThisKey].RegionLessVarValueSeed;
                                    if (OneSeedCalcNewton())
                                    {
                                        TCalcRegions[ThisKey].RegionLessCalcResult = true;
                                        calculationSuccess = true;
                                        TCalcRegions[ThisKey].RegionLessTargetValueReached = TargetConvergence;
                                        break;
                                    }
                                    else
                                    {
                                        TCalcRegions[ThisKey].RegionLessCalcResult = false;
                                        TCalcRegions[ThisKey].RegionLessTargetValueReached = TargetConvergence;
                                    }
                            }
                            if (keyInd != regionKeys.Count - 1)
                            {
                                    this.TC = TCalcRegions[ThisKey].RegionMoreVarValueSeed;
                                    if (OneSeedCalcNewton())
                                    {
                                        TCalcRegions[ThisKey].RegionMoreCalcResult = true;
                                        calculationSuccess = true;
                                        TCalcRegions[ThisKey].RegionMoreTargetValueReached = TargetConvergence;
                                        break;
                                    }
                                    else
                                    {
                                        TCalcRegions[ThisKey].RegionMoreCalcResult = false;
                                        TCalcRegions[ThisKey].RegionMoreTargetValueReached = TargetConvergence;
                                    }

                            }

                        }
                        if(calculationSuccess==false)
                            calculationSuccess = BisectTemperatureMaxSag();
                        this.dumpResults();
                        return;
                    }
                    #endregion
                }
        }
        /// <summary>
        /// Works in two stages. do10YearCreep solves H at the given temperature with the creep
        /// polynomials and records the resulting zero-load strains. doNYearCreep then scales the
        /// permanent strain between the installation state and that 10-year state for a chosen
        /// year, and runs the inherited given-temperature solve with the scaled history.
        /// </summary>
        public class NYearCreepCalc : SagAtGivenTCalc
        {
            public bool useRegionsOptimazationCrp10Y;

            /// <summary>
            /// Separate from the base class's private list of the same name: do10YearCreep uses
            /// this one, while doNYearCreep, through DoCalcSagAtGivenT, uses the base list.
            /// </summary>
            private SortedList<Int64, CalculationRegionMark> HCalcRegions = new SortedList<long, CalculationRegionMark>();


            public double year {get;set;}
            #region autoSag function trie for get effective weight coefficive
            public override void dumpResults()
            {
                base.dumpResults();
            }

            #endregion
            #region internal define structure for Ha Bisection method solusion



            /// <summary>
            /// Places marks at the H where the outer and the core strain each reach 0.8, using the
            /// current TC, er and weight.
            /// </summary>
            public void InitHCalculationRegionsCrp10Y()
            {
                // This Design is only good for intial installation loading path
                HCalcRegions.Clear();
                // This step is to derive the answer's region
                // The first choice Sg, no wind , t_max;           eaT = CTE*(TCmax-to)
                // The second choice Sh, no ice max wind, t_eIW;   eaT = CTE*(TCeIW-to)

                // Sa and Sb unwind ice after effect
                // Sc and Sd unwind ice effect
                double dumpHr1 = (0.8 + this.er + this.condVal.outerStrand.CTE * (this.TC - this.condVal.TR_RefT));
                // A negative x has no matching H, so only a log line is written and no mark is
                // added.
                if (dumpHr1 < 0)
                {
                    CalcHaHbH.LoggerWriter.WriteLine("10 year creep no H for ea < 0.8: 0.8 + this.er{0} + this.condVal.outerStrand.CTE{1} * (this.TC{2} - this.condVal.TR_RefT{3})", this.er, this.condVal.outerStrand.CTE, this.TC, this.condVal.TR_RefT);
                }
                else
                {
                    // The same parabolic estimate as the given-temperature marks:
                    // √(25·(S·w)²/(6x)) = 5·S·w/√(6x). Example: S=1000, w=1 and x=0.8 give
                    // 5000/√4.8 ≈ 2282.
                    dumpHr1 = 25 * Math.Pow(this.condVal.Sspan * this.effectiveWeightForCalc, 2) / (6 * dumpHr1);
                    dumpHr1 = Math.Sqrt(dumpHr1);
                    CalculationRegionMark markLowLimit = new CalculationRegionMark();
                    markLowLimit.MarkType = RegionMarkType.MarkLowLimit;
                    markLowLimit.MarkValueDbl = dumpHr1;
                    markLowLimit.MarkValueInt = Convert.ToInt64(markLowLimit.MarkValueDbl);
                    markLowLimit.VarType = VariableMarkType.HisVariable;
                    HCalcRegions.Add(markLowLimit.MarkValueInt, markLowLimit);
                }



                // Sa and Sb unwind ice effect
                double dumpHr2 = (0.8 + this.er + this.condVal.coreStrand.CTE * (this.TC - this.condVal.TR_RefT));
                if (dumpHr2 < 0)
                {
                    CalcHaHbH.LoggerWriter.WriteLine("10 year creep no H for eb < 0.8: 0.8 + this.er{0} + this.condVal.coreStrand.CTE{1} * (this.TC{2} - this.condVal.TR_RefT{3})", this.er, this.condVal.coreStrand.CTE, this.TC, this.condVal.TR_RefT);
                }
                else
                {

                    dumpHr2 = 25 * Math.Pow(this.condVal.Sspan * this.effectiveWeightForCalc, 2) / (6 * dumpHr2);
                    dumpHr2 = Math.Sqrt(dumpHr2);
                    CalculationRegionMark markLowLimit = new CalculationRegionMark();
                    markLowLimit.MarkType = RegionMarkType.MarkLowLimit;
                    markLowLimit.MarkValueDbl = dumpHr2;
                    markLowLimit.MarkValueInt = Convert.ToInt64(markLowLimit.MarkValueDbl);
                    markLowLimit.VarType = VariableMarkType.HisVariable;
                    // A core mark that rounds onto the outer key is dropped, so the list holds one
                    // or two marks.
                    if (!HCalcRegions.ContainsKey(markLowLimit.MarkValueInt))
                        HCalcRegions.Add(markLowLimit.MarkValueInt, markLowLimit);


                }
            }
            #endregion
            /// <summary>
            /// Starts the creep solve with no history and keeps the given one in
            /// valAftInitialInstallLoading as the base for the later N-year scaling.
            /// </summary>
            public override void InitBeforeLoadCondition(StrainLoadingValue pastStrainVal)
            {
                // append constants

                // renew value for creep calculation;switch of future filtering
                this.valBfLoading.eap = 0;
                this.valBfLoading.eam = 0;
                this.valBfLoading.ebp = 0;
                this.valBfLoading.ebm = 0;
                this.valAftInitialInstallLoading.eap = pastStrainVal.eap;
                this.valAftInitialInstallLoading.eam = pastStrainVal.eam;
                this.valAftInitialInstallLoading.ebp = pastStrainVal.ebp;
                this.valAftInitialInstallLoading.ebm = pastStrainVal.ebm;
                // the balancial load a10,Ha10, b10, Hb10
                this.valBf10yrCreepLoading.eap = 0;
                this.valBf10yrCreepLoading.eam = 0;
                this.valBf10yrCreepLoading.ebp = 0;
                this.valBf10yrCreepLoading.ebm = 0;
            }

            /// <summary>
            /// A single creep polynomial in ea with no branches; the result is also stored as Hap.
            /// </summary>
            protected double HalbCalcCreep10YR()
            {
                    double toreturn = 0;
                    // For this type eaCalc returns eS − er − eaT and rewrites eS and eaT for the
                    // current H.
                    this.ea = CalcHaHbH.eaCalc(this.condVal, this.effectiveWeightForCalc, this);

                    toreturn = this.condVal.AConductorArea * (this.condVal.outerStrand.c0 + this.condVal.outerStrand.c1 * this.ea + this.condVal.outerStrand.c2 * Math.Pow(this.ea, 2) + this.condVal.outerStrand.c3 * Math.Pow(this.ea, 3) + this.condVal.outerStrand.c4 * Math.Pow(this.ea, 4));
                    this.Hap = toreturn;
                    return toreturn;
            }

            protected double HblbCalcCreep10YR()
            {
                double toreturn = 0;
                // Core creep load from the d-coefficients; ebCalc likewise sets eS and ebT.
                this.eb = CalcHaHbH.ebCalc(this.condVal, this.effectiveWeightForCalc, this);
                toreturn = this.condVal.AConductorArea * ( this.condVal.coreStrand.d0 + this.condVal.coreStrand.d1 * this.eb + this.condVal.coreStrand.d2 * Math.Pow(this.eb, 2) + this.condVal.coreStrand.d3 * Math.Pow(this.eb, 3) + this.condVal.coreStrand.d4 * Math.Pow(this.eb, 4));
                Hbp = toreturn;
                return toreturn;
            }
            /// <summary>
            /// 
            /// General form of target function to be convered to root is Halb+Hblb-H
            /// 
            /// Base on region function , the derivatives of Halb and Hblb to unknow T,or H are different
            /// and the new values comes in the form of Ha, Hap,Hae, Ha5, Hb, Hbp, Hbe, Hb5
            /// The derivative of  Halb with respect to H is defined in this function
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// &varDt = (EPSa +er+AlphaaXT) --- Halbxx = AaXEPSaxET = AaXEaX(EPSa+er+AlphaaXT)
            ///                              d(Halb)/d(T)= AaXEaXCTE
            /// &varDt = (EPSb +er+AlphabXT) --- Halbxx = AbX(ao+a1X(EPSb+er+AlphaaXT)+a2X(EPSb+er+AlphaaXT)^2+a3X(EPSb+er+AlphaaXT)^3+a4X(EPSb+er+AlphaaXT)^4)
            ///                              d(Halb)/d(T)= AbX(a1CTE+2a2X(EPSb+er+AlphaaXT)A+3a3X(EPSb+er+AlphaaXT)^2+4a4X(EPSb+er+AlphaaXT)^3)
            /// The derivative of Hlbd with respect to H is in the funtion Halbebmxx
            /// 
            /// </summary>
            /// <returns></returns>
            /// 
            protected double HalbGradientHCreep10YR()
            {
                // Derivative of the creep load with respect to H; dea/dH equals deS/dH, because er
                // and eaT stay fixed.
                double dumpd1 = 0;
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                // for closed equation form calculation
                double dumpr1 = HDivWbSinhYZ / (Math.Sqrt(Math.Pow(this.condVal.Sspan, 2) + Math.Pow(this.condVal.Sinclination, 2)) * Math.Sqrt(Math.Pow(this.condVal.Sinclination, 2) + Math.Pow(HDivWbSinhYZ, 2)));
                double dumpr2 = dumpr1 * ((200 / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T) - 100 * this.condVal.Sspan * Math.Cosh(Wb_over_2T) / this.H);
                // Term-by-term derivative of the c-polynomial, times deS/dH and the area.
                dumpd1 = this.condVal.AConductorArea * (this.condVal.outerStrand.c1 * dumpr2 + 2 * this.condVal.outerStrand.c2 * this.ea * dumpr2 + 3 * this.condVal.outerStrand.c3 * Math.Pow(this.ea, 2) * dumpr2 + 4 * this.condVal.outerStrand.c4 * Math.Pow(this.ea, 3) * dumpr2);
                return dumpd1;
            }
            protected double HblbGradientHCreep10YR()
            {
                double dumpd1 = 0;
                double Wb = this.effectiveWeightForCalc * this.condVal.Sspan;
                double Wb_over_2T = Wb / (2 * this.H);
                double HDivWbSinhYZ = (2 * this.H / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T);
                // for closed equation form calculation
                double dumpr1 = HDivWbSinhYZ / (Math.Sqrt(Math.Pow(this.condVal.Sspan, 2) + Math.Pow(this.condVal.Sinclination, 2)) * Math.Sqrt(Math.Pow(this.condVal.Sinclination, 2) + Math.Pow(HDivWbSinhYZ, 2)));
                double dumpr2 = dumpr1 * ((200 / this.effectiveWeightForCalc) * Math.Sinh(Wb_over_2T) - 100 * this.condVal.Sspan * Math.Cosh(Wb_over_2T) / this.H);
                // Same for the core with the d-coefficients; the core modulus is not consulted
                // here.
                dumpd1 = this.condVal.AConductorArea * (this.condVal.coreStrand.d1 * dumpr2 + 2 * this.condVal.coreStrand.d2 * this.eb * dumpr2 + 3 * this.condVal.coreStrand.d3 * Math.Pow(this.eb, 2) * dumpr2 + 4 * this.condVal.coreStrand.d4 * Math.Pow(this.eb, 3) * dumpr2);
                return dumpd1;
            }
            /// <summary>
            /// Residual of the creep balance; both loads refresh ea and eb for the current H before
            /// the gradients read them.
            /// </summary>
            protected double HaPlusHbMinusHCrp10Y()
            {
                this.Halb = HalbCalcCreep10YR();
                this.Hblb = HblbCalcCreep10YR();
                return this.Halb + this.Hblb - this.H;
            }
            /// <summary>
            /// H enters the residual directly, hence the −1.
            /// </summary>
            protected double HaPlusHbMinusHGradientHCrp10Y()
            {
                double dumpd1 = this.HalbGradientHCreep10YR();
                double dumpd2 = this.HblbGradientHCreep10YR();
                double toReturn = dumpd1 + dumpd2 - 1;
                return toReturn;
            }
            ///先计算paramset结构体 复制当前初装载荷参数
            /// 三种计算， 先有一个基于规程规定的开始条件
            /// 
            public void do10YearCreep()
            {
                // Needs InitBeforeLoadCondition beforehand, as well as TC, er and the weight set.
                bisectPairs.clear();
                InitHCalculationRegionsCrp10Y();
                // Last() needs at least one mark; when both 0.8 strains had no H, the list is
                // empty and it throws InvalidOperationException.
                var lastRegion = this.HCalcRegions.Last();

                #region free handed calculation of a single seed point
                {
                    // Starts from the largest mark, the higher of the two 0.8-strain tensions.
                    this.H = lastRegion.Value.MarkValueDbl;
                    double Newtonpk = this.HaPlusHbMinusHCrp10Y();

                    // update location registers
                    this.bisectPairs.updateMark(this.H, Newtonpk);
                    double NewtondXk = this.HaPlusHbMinusHGradientHCrp10Y();
                    double NewtonXkp1 = this.H - Newtonpk / NewtondXk;
                    for (int k = 0; k < Math.Max(this.MaxIteration, 20); k++)
                    {
                        dumpResults();
                        if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                        {
                            break;
                        }
                        // A step below the start mark is replaced by a fixed climb, mark + k·1000
                        // capped at the rated tension. Example: mark 6455 at k=2 gives 8455.
                        if (NewtonXkp1 < lastRegion.Value.MarkValueDbl)
                            this.H = Math.Min(lastRegion.Value.MarkValueDbl + k * 1000, this.condVal.RTSUltimateTension);
                        else
                            this.H = NewtonXkp1;

                        Newtonpk = this.HaPlusHbMinusHCrp10Y();
                        // update location registers
                        this.bisectPairs.updateMark(this.H, Newtonpk);
                        NewtondXk = this.HaPlusHbMinusHGradientHCrp10Y();
                        NewtonXkp1 = this.H - Newtonpk / NewtondXk;
                    }
                    // On success the history is stored and the zero-load strains of the 10-year
                    // state are kept for the N-year scaling.
                    if (Math.Abs(Newtonpk) <= CalcHaHbH.Convergence)
                    {
                        this.LoadAfterValueAfterScuccessCalc();
                        this.Sag = DoCalcSagFt(this);
                        this.TargetConvergence=Math.Abs(Newtonpk);
                        // Only eap and ebp of the 10-year state are copied; eam and ebm are later
                        // rebuilt by determineamebm.
                        this.valAft10yrCreepLoading.eap = this.valAftLoading.eap;
                        this.valAft10yrCreepLoading.ebp = this.valAftLoading.ebp;
                        dumpResults();
                    }
                    else
                    {
                        this.TargetConvergence = Newtonpk;
                        // Failure sentinel for this solve.
                        this.Sag = -1;
                    }
                }
                #endregion
            }
            /// <summary>
            /// Zeroed by InitBeforeLoadCondition and not read elsewhere in this class.
            /// </summary>
            public StrainLoadingValue valBf10yrCreepLoading = new StrainLoadingValue();
            /// <summary>
            /// Zero-load strains after the 10-year creep solve; doNYearCreep scales from them.
            /// </summary>
            public StrainLoadingValue valAft10yrCreepLoading = new StrainLoadingValue();
            /// <summary>
            /// History handed in through InitBeforeLoadCondition, used as the zero-creep base in
            /// doNYearCreep.
            /// </summary>
            public StrainLoadingValue valAftInitialInstallLoading = new StrainLoadingValue();
            public SortedList<int, StrainLoadingValue> NyrEamEbmList = new SortedList<int, StrainLoadingValue>();
            /// <summary>
            /// Needs InitBeforeLoadCondition and a successful do10YearCreep first, since it scales
            /// between the two histories they store. A is the scale on the year and b the exponent.
            /// </summary>
            public void doNYearCreep(int y, double A, double b)
            {

                // Zero-load strain at year y: base + (A·y)^b·(10-year − base). Example: A=0.1 and
                // b=0.3 give a factor of 1 at y=10, reproducing the 10-year value, and 2^0.3 ≈
                // 1.231 at y=20.
                this.valBfLoading.eap = Math.Pow(A * Convert.ToDouble(y), b) * (this.valAft10yrCreepLoading.eap - this.valAftInitialInstallLoading.eap) + this.valAftInitialInstallLoading.eap;
                // eam starts equal to eap and is then replaced by determineamebm.
                this.valBfLoading.eam = this.valBfLoading.eap;

                this.valBfLoading.ebp = Math.Pow(A * Convert.ToDouble(y), b) * (this.valAft10yrCreepLoading.ebp - this.valAftInitialInstallLoading.ebp) + this.valAftInitialInstallLoading.ebp;
                this.valBfLoading.ebm = this.valBfLoading.ebp;

                #region Because balaced creep load are typically greater than my given intial installation load
                // Rebuilds eam and ebm so the history is consistent with the scaled eap and ebp
                // before the branch tests use it.
                determineamebm(this.valBfLoading);


                #endregion
                // Runs on the base class's mark list with the scaled history and the TC, er and
                // weight already set.
                this.DoCalcSagAtGivenT();


            }




            /// <summary>
            /// Note: This calculation does not have impact in the target value at all.
            ///       instead it only has impact in the boundary condition
            /// </summary>
            /// <param name="y">the year in question</param>
            /// <param name="A">the A coff from Eq form</param>
            /// <param name="b">the b coff from eq form</param>
            public void doNYearCreepAfterExtrmWeather(int y, double A, double b, StrainLoadingValue theExtrenWeatherCase)
            {

                // Same creep increment as doNYearCreep, but added to the zero-load strain left by
                // the extreme weather case instead of the installation one.
                this.valBfLoading.eap = Math.Pow(A * Convert.ToDouble(y), b) * (this.valAft10yrCreepLoading.eap - this.valAftInitialInstallLoading.eap) + theExtrenWeatherCase.eap;
                this.valBfLoading.eam = this.valBfLoading.eap;

                this.valBfLoading.ebp = Math.Pow(A * Convert.ToDouble(y), b) * (this.valAft10yrCreepLoading.ebp - this.valAftInitialInstallLoading.ebp) + theExtrenWeatherCase.ebp;
                this.valBfLoading.ebm = this.valBfLoading.ebp;
                #region Because balaced creep load are typically greater than my given intial installation load
                determineamebm(this.valBfLoading);


                #endregion
                // The target residual is the same as for doNYearCreep; only the history that picks
                // the branches differs.
                this.DoCalcSagAtGivenT();


            }
            /// <summary>
            /// Finds the maximum strain that matches a given zero-load strain: the point where the
            /// elastic line through eap meets the loading curve.
            /// </summary>
            private void determineamebm(StrainLoadingValue detEamEbmIn)
            {
                // The coefficients a4, a3, a2, a1 − E and a0 + E·eap describe a(x) − E·(x − eap) =
                // 0. Example with a linear curve a1=80, a0=0, E=100 and eap=0.1: 80x = 100(x −
                // 0.1) gives x = 0.5.
                List<double> PossibleAms = SolveEquations.SolvePolynomialEquation(new List<double>(){this.condVal.outerStrand.a4,this.condVal.outerStrand.a3,this.condVal.outerStrand.a2,
                                            this.condVal.outerStrand.a1-this.condVal.outerStrand.EfinalModulusElasticity,this.condVal.outerStrand.a0+this.condVal.outerStrand.EfinalModulusElasticity*detEamEbmIn.eap});
                // An empty result sets eam to 0; otherwise the first value in [0, 1) becomes eam,
                // and if none lies there eam keeps the value it had on entry.
                if (PossibleAms.Count == 0) detEamEbmIn.eam = 0;
                else
                {
                    int i = 0;
                    for (; i < PossibleAms.Count; i++)
                    {
                        if (PossibleAms[i] >=0 && PossibleAms[i] <1)
                        {
                            detEamEbmIn.eam = PossibleAms[i];
                            break;
                        }
                    }
                }

                // Same construction for the core with the b-coefficients, the core modulus and
                // ebp.
                List<double> PossibleEbms = SolveEquations.SolvePolynomialEquation(new List<double>(){this.condVal.coreStrand.b4,this.condVal.coreStrand.b3,this.condVal.coreStrand.b2,
                                            this.condVal.coreStrand.b1-this.condVal.coreStrand.EfinalModulusElasticity,this.condVal.coreStrand.b0+this.condVal.coreStrand.EfinalModulusElasticity*detEamEbmIn.ebp});
                if (PossibleEbms.Count == 0) detEamEbmIn.ebm = 0;
                else
                {
                    int i = 0;
                    for (; i < PossibleEbms.Count; i++)
                    {
                        if (PossibleEbms[i] >= 0 && PossibleEbms[i] < 1)
                        {
                            detEamEbmIn.ebm = PossibleEbms[i];
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ConverganceValue
        /// <summary>
        /// Absolute tolerance on the residual Halb + Hblb − H in load units, shared by every solver
        /// and by BisectMarkPairs; it is static and public, so changing it affects all calculators
        /// at once.
        /// </summary>
        public static double Convergence = 0.00005;
        #endregion

        #region custom enumerator defination
        // Define the after the loading tensions for
        public enum CableCondition
        {
            InitialRS = 0,
            CreepRS = 1,
            LoadRS = 2
        }

        /// <summary>
        /// OuterHa, CoreHb and BothHaHb mark branch changes of one or both strands; the limit types
        /// mark the ends of the searched range.
        /// </summary>
        public enum RegionMarkType
        {
            OuterHa = 0,
            CoreHb = 1,
            BothHaHb = 2,
            EaEbPostiveLimit = 3,
            MarkLowLimit = 4,
            MarkHighLimit = 5,
        }
        /// <summary>
        /// Tells which unknown a mark list is built on: temperature, horizontal tension or outer
        /// strain.
        /// </summary>
        public enum VariableMarkType
        {
            TisVariable = 0,
            HisVariable = 1,
            eAisVariable = 2,
        }
        /// <summary>
        /// Names the outer-strand branch in force: Ha0 slack, Hae elastic line, Hap loading
        /// polynomial, Ha5 straight extension past 0.5, matching the components HalbCalc fills.
        /// </summary>
        public enum HaAlgorithmType
        {
            Ha0 = 0,
            Hae = 1,
            Hap = 2,
            Ha5 = 3,
        }
        /// <summary>
        /// Core counterpart of HaAlgorithmType, matching the components HblbCalc fills.
        /// </summary>
        public enum HbAlgorithmType
        {
            Hb0 = 0,
            Hbe = 1,
            Hbp = 2,
            Hb5 = 3,
        }
        #endregion

        #region Function Utility for target value evalluvation
        /// <summary>
        /// Computes eS from the catenary at the calculator's H and weight, then returns the outer
        /// strain. For the knee-point type it derives TC from the pinned ea and returns ea
        /// unchanged; otherwise it sets eaT from TC and returns eS − er − eaT. Example: eS=0.167,
        /// er=0.02 and eaT=0.03 give ea=0.117.
        /// </summary>
        public static double eaCalc(CalcHaHbH.Conductor condVal, double w, AllCalculation baseCalcParamval)
        {
            double ld = w * condVal.Sspan;
            double ldPlusTeaT = ld / (2 * baseCalcParamval.H);
            double x = (2 * baseCalcParamval.H / w) * Math.Sinh(ldPlusTeaT);
            double dumpr2 = Math.Pow(condVal.Sinclination, 2);
            double dumpr3 = Math.Pow(condVal.Sspan, 2);
            double dumph3 = Math.Pow(x, 2);
            baseCalcParamval.eS = 100 * Math.Sqrt(dumpr2 + dumph3) / Math.Sqrt(dumpr3 + dumpr2) - 100;
            // GetType() == typeof compares the exact runtime type, so only
            // KneePointAfterInitialInstallation itself takes this branch.
            if (baseCalcParamval.GetType() == typeof(KneePointAfterInitialInstallation))
            {
                // Inverts ea = eS − er − CTE·(TC − TR_RefT) for TC, the temperature that holds the
                // outer strand at ea for this H.
                baseCalcParamval.TC = (baseCalcParamval.eS - baseCalcParamval.er - baseCalcParamval.ea) / condVal.outerStrand.CTE + condVal.TR_RefT;
                return baseCalcParamval.ea;
            }
            else
            {
                baseCalcParamval.eaT = condVal.outerStrand.CTE * (baseCalcParamval.TC - condVal.TR_RefT);
                double x1 = baseCalcParamval.eS - baseCalcParamval.er - baseCalcParamval.eaT;
                return x1;
            }
        }
        /// <summary>
        /// Same catenary eS as eaCalc, then returns eS − er − ebT. For the knee-point type it first
        /// recomputes TC from the pinned ea, so the core strain follows that temperature.
        /// </summary>
        public static double ebCalc(CalcHaHbH.Conductor condVal, double w, AllCalculation baseCalcParamval)
        {
            // the eaT are already calculated under ebCalc before not zero
            double ld = w * condVal.Sspan;
            double ldPlusTeaT = ld / (2 * baseCalcParamval.H);
            double u = (2 * baseCalcParamval.H / w) * Math.Sinh(ldPlusTeaT);
            double dumpr2 = Math.Pow(condVal.Sinclination, 2);
            double dumpr3 = Math.Pow(condVal.Sspan, 2);
            double dumph3 = Math.Pow(u, 2);
            baseCalcParamval.eS = 100 * Math.Sqrt(dumpr2 + dumph3) / Math.Sqrt(dumpr3 + dumpr2) - 100;
            if (baseCalcParamval.GetType() == typeof(KneePointAfterInitialInstallation))
            {
                baseCalcParamval.TC = (baseCalcParamval.eS - baseCalcParamval.er - baseCalcParamval.ea) / condVal.outerStrand.CTE + condVal.TR_RefT;
            }
            // compute ebT
            baseCalcParamval.ebT = condVal.coreStrand.CTE * (baseCalcParamval.TC - condVal.TR_RefT);
            // Example: eS=0.167, er=0.02 and ebT=0.012 give eb=0.135.
            double x = baseCalcParamval.eS - baseCalcParamval.er - baseCalcParamval.ebT;
            return x;
        }

        /// <summary>
        /// Outer strand load at the current H and TC, with the branch chosen against valBfLoading
        /// and recorded in the Ha components. It returns 0 for the knee-point type without touching
        /// ea.
        /// </summary>
        protected static double HalbCalc(Conductor condVal, double w, AllCalculation baseCalcParamval)
        {
            double toReturn = 0;
            if (baseCalcParamval.GetType() == typeof(KneePointAfterInitialInstallation))
                // the KneePoint Ha, Hb are not determined by explicit stress level
                return 0;
            // Stores the derived strain, so the gradient routines read the strain of this H and
            // TC.
            baseCalcParamval.ea = eaCalc(condVal, w, baseCalcParamval);

            // Branch choice as in the initial-installation residual. Example with eap=0.1 and
            // eam=0.3: ea=0.6 uses the extension a5 + a6·0.1, 0.4 the polynomial, 0.2 the elastic
            // line, and 0.05 gives 0.
            if (baseCalcParamval.ea > 0.5 && baseCalcParamval.ea > baseCalcParamval.valBfLoading.eam)
            {
                toReturn = condVal.AConductorArea * (condVal.outerStrand.a5 + condVal.outerStrand.a6 * (baseCalcParamval.ea - 0.5));
                baseCalcParamval.Ha0 = 0;
                baseCalcParamval.Hae = 0;
                baseCalcParamval.Hap = 0;
                baseCalcParamval.Ha5 = toReturn;
            }
            else if (baseCalcParamval.valBfLoading.eam < baseCalcParamval.ea && baseCalcParamval.ea <= 0.5)
            {
                toReturn = condVal.AConductorArea * (condVal.outerStrand.a0 + condVal.outerStrand.a1 * baseCalcParamval.ea + condVal.outerStrand.a2 * Math.Pow(baseCalcParamval.ea, 2) + condVal.outerStrand.a3 * Math.Pow(baseCalcParamval.ea, 3) + condVal.outerStrand.a4 * Math.Pow(baseCalcParamval.ea, 4));
                baseCalcParamval.Ha0 = 0;
                baseCalcParamval.Hae = 0;
                baseCalcParamval.Hap = toReturn;
                baseCalcParamval.Ha5 = 0;
            }
            else if (baseCalcParamval.ea > baseCalcParamval.valBfLoading.eap && baseCalcParamval.ea <= baseCalcParamval.valBfLoading.eam)
            {
                // Elastic line: zero load at eap, growing with slope A·E. Example: A=0.5, E=50000
                // and ea − eap = 0.1 give 2500.
                toReturn = condVal.AConductorArea * condVal.outerStrand.EfinalModulusElasticity * (baseCalcParamval.ea - baseCalcParamval.valBfLoading.eap);
                baseCalcParamval.Ha0 = 0;
                baseCalcParamval.Hae = toReturn;
                baseCalcParamval.Hap = 0;
                baseCalcParamval.Ha5 = 0;
            }
            else if (baseCalcParamval.ea <= baseCalcParamval.valBfLoading.eap && toReturn == 0)
            {
                toReturn = 0;
                baseCalcParamval.Ha0 = toReturn;
                baseCalcParamval.Hae = 0;
                baseCalcParamval.Hap = 0;
                baseCalcParamval.Ha5 = 0;
            }
            return toReturn;
        }
        /// <summary>
        /// Core load with the same branch scheme; a switched-off core returns 0 before eb or any Hb
        /// component is updated.
        /// </summary>
        protected static double HblbCalc(Conductor condVal, double w, AllCalculation baseCalcParamval)
        {
            double toReturn = 0;
            if (condVal.coreStrand.EfinalModulusElasticity <= 1)
                return toReturn;

            // Stores eb, and for the knee-point type also TC, before the branch tests.
            baseCalcParamval.eb = ebCalc(condVal, w, baseCalcParamval);

            if (baseCalcParamval.eb > 0.5 && baseCalcParamval.eb > baseCalcParamval.valBfLoading.ebm)
            {
                toReturn = condVal.AConductorArea * (condVal.coreStrand.b5 + condVal.coreStrand.b6 * (baseCalcParamval.eb - 0.5));
                baseCalcParamval.Hb0 = 0;
                baseCalcParamval.Hbe = 0;
                baseCalcParamval.Hbp = 0;
                baseCalcParamval.Hb5 = toReturn;
            }
            else if (baseCalcParamval.valBfLoading.ebm < baseCalcParamval.eb && baseCalcParamval.eb <= 0.5)
            {
                toReturn = condVal.AConductorArea * (condVal.coreStrand.b0 + condVal.coreStrand.b1 * baseCalcParamval.eb + condVal.coreStrand.b2 * Math.Pow(baseCalcParamval.eb, 2) + condVal.coreStrand.b3 * Math.Pow(baseCalcParamval.eb, 3) + condVal.coreStrand.b4 * Math.Pow(baseCalcParamval.eb, 4));
                baseCalcParamval.Hb0 = 0;
                baseCalcParamval.Hbe = 0;
                baseCalcParamval.Hbp = toReturn;
                baseCalcParamval.Hb5 = 0;
            }
            else if (baseCalcParamval.eb > baseCalcParamval.valBfLoading.ebp && baseCalcParamval.eb <= baseCalcParamval.valBfLoading.ebm)
            {
                toReturn = condVal.AConductorArea * condVal.coreStrand.EfinalModulusElasticity * (baseCalcParamval.eb - baseCalcParamval.valBfLoading.ebp);
                baseCalcParamval.Hb0 = 0;
                baseCalcParamval.Hbe = toReturn;
                baseCalcParamval.Hbp = 0;
                baseCalcParamval.Hb5 = 0;
            }
            else if (baseCalcParamval.eb <= baseCalcParamval.valBfLoading.ebp && toReturn == 0)
            {
                toReturn = 0;
                baseCalcParamval.Hb0 = toReturn;
                baseCalcParamval.Hbe = 0;
                baseCalcParamval.Hbp = 0;
                baseCalcParamval.Hb5 = 0;
            }
            return toReturn;
        }
        
        /// <summary>
        /// Turns H into sag and support tension using the calculator's weight and the span
        /// geometry. A level span returns the catenary mid-span sag; an inclined span also fills
        /// the low-point geometry and support tensions.
        /// </summary>
        public static double DoCalcSagFt(AllCalculation baseCalcParamval)
        {
            // Input the Init Load condition
            if (baseCalcParamval.condVal.Sinclination == 0)
            {
                double drSag, drTx;
                // Parabolic sag wS²/(8H), computed alongside the catenary value.
                drSag = baseCalcParamval.effectiveWeightForCalc * Math.Pow(baseCalcParamval.condVal.Sspan, 2) / (8 * baseCalcParamval.H);
                // Catenary sag (H/w)·(cosh(wS/2H) − 1). Example: S=1000, w=1 and H=5000 give
                // 5000·(cosh 0.1 − 1) ≈ 25.02, against 25 from the parabola.
                drTx = (baseCalcParamval.H / baseCalcParamval.effectiveWeightForCalc) * (Math.Cosh(baseCalcParamval.effectiveWeightForCalc * baseCalcParamval.condVal.Sspan / (2 * baseCalcParamval.H)) - 1);
                // Support tension H·cosh(wS/2H); in the example above, ≈ 5025.
                baseCalcParamval.TotalTension = baseCalcParamval.H * Math.Cosh(baseCalcParamval.effectiveWeightForCalc * baseCalcParamval.condVal.Sspan / (2 * baseCalcParamval.H));
                return drTx;
            }
            else
            {
                double Lb = baseCalcParamval.effectiveWeightForCalc * baseCalcParamval.condVal.Sspan;
                double Lb_over_2T = Lb / (2 * baseCalcParamval.H);
                // Catenary parameter a = H/w.
                double HDivWbSinhYZ = baseCalcParamval.H / baseCalcParamval.effectiveWeightForCalc;
                double CoshSinderBt = (baseCalcParamval.condVal.Sinclination / 2) / (HDivWbSinhYZ * Math.Sinh(Lb_over_2T));
                // Horizontal shift of the lowest point from mid-span, from I =
                // 2a·sinh(S/2a)·sinh(m/a) solved for m; a level span gives m = 0.
                double yp1 = (HDivWbSinhYZ) * arsinh(CoshSinderBt);
                // The two supports lie S/2 ∓ m from the lowest point.
                baseCalcParamval.XR = baseCalcParamval.condVal.Sspan / 2 - yp1;
                baseCalcParamval.XL = baseCalcParamval.condVal.Sspan / 2 + yp1;
                baseCalcParamval.XM = (baseCalcParamval.XL - baseCalcParamval.XR) / 2;
                // Height of each support above the lowest point, a·(cosh(x/a) − 1).
                baseCalcParamval.DR = HDivWbSinhYZ * (Math.Cosh((baseCalcParamval.XR) / HDivWbSinhYZ) - 1);
                baseCalcParamval.DL = HDivWbSinhYZ * (Math.Cosh(baseCalcParamval.XL / HDivWbSinhYZ) - 1);
                // Catenary tension grows by w times the height above the lowest point, so each
                // support carries H + w·D.
                baseCalcParamval.TR = baseCalcParamval.H + baseCalcParamval.effectiveWeightForCalc * baseCalcParamval.DR;
                baseCalcParamval.TL = baseCalcParamval.H + baseCalcParamval.effectiveWeightForCalc * baseCalcParamval.DL;
                // sag location calculation section
                double snag = baseCalcParamval.condVal.Sspan * baseCalcParamval.condVal.Sinclination / (8 * yp1);
                // √((I/S)² + 1), the chord length per unit of span.
                double Sqarber = Math.Sqrt((Math.Pow((baseCalcParamval.condVal.Sinclination / baseCalcParamval.condVal.Sspan), 2)) + 1);
                // a·arsinh(I/S), the horizontal distance from the lowest point to where the cable
                // slope equals the chord slope I/S, written with the logarithm form.
                baseCalcParamval.XD = HDivWbSinhYZ * Math.Log(baseCalcParamval.condVal.Sinclination / baseCalcParamval.condVal.Sspan + Sqarber, Math.E);
                baseCalcParamval.hD = baseCalcParamval.condVal.Sinclination / baseCalcParamval.condVal.Sspan * (baseCalcParamval.XL - baseCalcParamval.XD);
                // Sag at the point parallel to the chord: the drop from the higher support minus
                // the chord drop to that point, minus a·(√(1+(I/S)²) − 1).
                double dSag = baseCalcParamval.DL - baseCalcParamval.hD - HDivWbSinhYZ * (Sqarber - 1);

                // tension calculation section
                baseCalcParamval.TotalTension = baseCalcParamval.TL;
                return dSag;
            }

        }

        /// <summary>
        /// Inverse hyperbolic sine, ln(x + √(x² + 1)). Example: x = 0.75 gives √1.5625 = 1.25 and
        /// ln 2 ≈ 0.693; x = 0 gives 0.
        /// </summary>
        public static double arsinh(double x)
        {
            return Math.Log(x + Math.Sqrt(Math.Pow(x, 2) + 1), Math.E);
        }
        #endregion
    }
}
