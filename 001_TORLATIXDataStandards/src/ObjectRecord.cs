/*
 * Holds one inspected object, together with the list of DefectRecord children attached to it, and
 * exposes its columns through typed properties and a case-insensitive string indexer. One storage
 * layout serves both the pipe-style and node-style columns: a single diameter field and a single
 * length field answer for both. Several basic-condition and statistic fields can also be reached
 * under two names each. The indexer reads every column but writes only the rating and statistic
 * columns; identity, geometry and basic-condition values come from the constructors or internal
 * setters. Defects are attached with Push, which appends to the same list that Defects returns.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// Exposed to COM under a fixed class GUID. ClassInterfaceType.None means COM clients work
    /// through IObjectRecord rather than through a generated class interface.
    /// </summary>
    [Guid("D689E178-FEE6-493c-9D7D-180827B6B306"), ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class ObjectRecord : RatingRecord, IObjectRecord
    {
        /// <summary>
        /// Kept separate from m_ObjectLength; only PipeLength and COL_ID_PIPE_LENGTH read this
        /// field.
        /// </summary>
        private double m_PipeLength;
        /// <summary>
        /// Shared by the pipe and node views: PipeDiameter, NodeDiameter, COL_ID_PIPE_DIM1 and
        /// COL_ID_NODE_DIM1 all return this one value.
        /// </summary>
        private double m_ObjectDiameter;
        /// <summary>
        /// Also shared: it is read as SectionLength or COL_ID_SECTION_LENGTH, and as NodeDepth or
        /// COL_ID_DEPTH_TO_INVERT.
        /// </summary>
        private double m_ObjectLength;
        /// <summary>
        /// Held as an int. The full constructor casts a ConstructionType value into it, and the
        /// short constructor leaves it at 0.
        /// </summary>
        private int m_ConstructionType;

        /// <summary>
        /// Each of the first three strings serves two property names: drain system and drain
        /// coefficient, water type and channel coefficient, and protection area and legal
        /// protection coefficient. Writing either member of a pair changes the other.
        /// </summary>
        private string m_DrainSystem;
        private string m_WaterType;
        private string m_ProtectionArea;
        private string m_SoilType;
        private string m_GroundWater;
        /// <summary>
        /// The flags and the hydraulic coefficient are set only through the constructors or
        /// internal setters. The indexer reads them but has no case that writes them.
        /// </summary>
        private bool m_DefectDensity;
        private bool m_DefectLength;
        private double m_HydraulicCoeff;

        /// <summary>
        /// The five hydraulic statistics double as the system fields. SysMaxScore, SysMaxGrade,
        /// SysDefCount, SysDefPeak, SysDefMean and their COL_ID_SYS_* IDs read and write these same
        /// five fields.
        /// </summary>
        private double m_HydraulicTotal;
        private double m_HydraulicGrade;
        private double m_HydraulicCount;
        private double m_HydraulicPeak;
        private double m_HydraulicMean;

        /// <summary>
        /// m_StructTotal is also exposed as SysDefLength and COL_ID_SYS_DEF_LENGTH. The other
        /// structural fields each have a single name.
        /// </summary>
        private double m_StructTotal;
        private double m_StructGrade;
        private double m_StructCount;
        private double m_StructPeak;
        private double m_StructMean;

        /// <summary>
        /// Service statistics have no aliases; each has exactly one indexer ID and one property.
        /// </summary>
        private double m_ServiceTotal;
        private double m_ServiceGrade;
        private double m_ServiceCount;
        private double m_ServicePeak;
        private double m_ServiceMean;

        /// <summary>
        /// Created by the field initializer, so both constructors start with an empty list that is
        /// not null.
        /// </summary>
        private List<DefectRecord> m_Defects = new List<DefectRecord>();

        /// <summary>
        /// Short form. The basic-condition strings start as empty strings rather than null, the
        /// flags as false, and the coefficient, construction type and all fifteen statistics as 0.
        /// </summary>
        public ObjectRecord(Guid primary,
                            double pipeLength,
                            double objectDia,
                            double objectLength,
                            int sortOrder)
        {
            m_PrimaryKey = primary;
            m_PipeLength = pipeLength;
            m_ObjectDiameter = objectDia;
            m_ObjectLength = objectLength;
            m_SortOrder = sortOrder;
            m_DrainSystem = "";
            m_WaterType = "";
            m_ProtectionArea = "";
            m_SoilType = "";
            m_GroundWater = "";
            m_DefectDensity = false;
            m_DefectLength = false;
            m_HydraulicCoeff = 0;
            m_ConstructionType = 0;

            m_HydraulicTotal = 0;  
            m_HydraulicGrade = 0; 
            m_HydraulicCount = 0;
            m_HydraulicPeak = 0; 
            m_HydraulicMean = 0; 

            m_StructTotal = 0;  
            m_StructGrade = 0; 
            m_StructCount = 0; 
            m_StructPeak = 0;  
            m_StructMean = 0;

            m_ServiceTotal = 0;
            m_ServiceGrade = 0; 
            m_ServiceCount = 0;
            m_ServicePeak = 0; 
            m_ServiceMean = 0;
        }
        
        /// <summary>
        /// Full form. The basic-condition strings are stored as given, so a null passed in stays
        /// null, unlike the empty strings the short form uses.
        /// </summary>
        public ObjectRecord(Guid primary,
                            double pipeLength,
                            double objectDia,
                            double objectLength,
                            int sortOrder,
                            string drainSystem,
                            string waterType,
                            string protArea,
                            string soilType,
                            string groundWater,
                            bool defectDensity,
                            bool defectLength,
                            double hydraulicCoeff,
                            ConstructionType constructionType)
        {
            m_PrimaryKey = primary;
            m_PipeLength = pipeLength;
            m_ObjectDiameter = objectDia;
            m_ObjectLength = objectLength;
            m_SortOrder = sortOrder;
            m_DrainSystem = drainSystem;
            m_WaterType = waterType;
            m_ProtectionArea = protArea;
            m_SoilType = soilType;
            m_GroundWater = groundWater;
            m_DefectDensity = defectDensity;
            m_DefectLength = defectLength;
            m_HydraulicCoeff = hydraulicCoeff;
            // The enum is stored as its int value, so ConstructionType and COL_ID_CONSTR_TYPE
            // return that int, not the enum.
            m_ConstructionType = (int)constructionType;

            m_HydraulicTotal = 0;                
            m_HydraulicGrade = 0;
            m_HydraulicCount = 0;
            m_HydraulicPeak = 0;    
            m_HydraulicMean = 0;   

            m_StructTotal = 0;  
            m_StructGrade = 0;    
            m_StructCount = 0;   
            m_StructPeak = 0;    
            m_StructMean = 0;    

            m_ServiceTotal = 0;
            m_ServiceGrade = 0;
            m_ServiceCount = 0;
            m_ServicePeak = 0;
            m_ServiceMean = 0;

        }

        /// <summary>
        /// The ID is upper-cased first, so matching ignores letter case. A null ID throws
        /// NullReferenceException at ToUpper.
        /// </summary>
        public override object this[string id]
        {
            get
            {
                switch (id.ToUpper())
                {
                    case "COL_ID_PRIMARY": return m_PrimaryKey;
                    case "COL_ID_PIPE_LENGTH": return m_PipeLength;
                    // Both IDs read m_ObjectDiameter. An object built with objectDia 300, for
                    // example, reports 300 for either ID.
                    case "COL_ID_PIPE_DIM1":
                    case "COL_ID_NODE_DIM1": 
                        return m_ObjectDiameter;
                    
                    case "COL_ID_SECTION_LENGTH":
                    case "COL_ID_DEPTH_TO_INVERT": 
                        return m_ObjectLength;
                    
                    // Three IDs share one string, so COL_ID_DRAIN_COEFF returns the drain-system
                    // text rather than a separate number.
                    case "COL_ID_DRAIN_SYSTEM":
                    case "COL_ID_DRAIN_TYPE":
                    case "COL_ID_DRAIN_COEFF": 
                        return m_DrainSystem;
                    
                    case "COL_ID_WW_TYPE":
                    case "COL_ID_WATER_COEFF": 
                        return m_WaterType;
                    
                    case "COL_ID_PROT_AREA":
                    case "COL_ID_LEGPROT_COEFF":
                        return m_ProtectionArea;
                    
                    case "COL_ID_SOIL_TYPE": return m_SoilType;
                    case "COL_ID_GROUND_WATER": return m_GroundWater;
                    case "COL_ID_DEFECT_DENSITY": return m_DefectDensity;
                    case "COL_ID_DEFECT_LENGTH": return m_DefectLength;
                    case "COL_ID_HYDRAULIC_COEFF": return m_HydraulicCoeff;
                    case "COL_ID_CONSTR_TYPE": return m_ConstructionType;

                    // The sort order is readable, but like every non-rating column it has no write
                    // case in the setter.
                    case "COL_ID_COUNTER": return m_SortOrder;

                    // Each unsuffixed score or grade ID and its _H form address the same inherited
                    // field. The _S and _O IDs have their own fields.
                    case "COL_ID_SCORE":
                    case "COL_ID_SCORE_H":
                        return m_Score;
                    case "COL_ID_GRADE":
                    case "COL_ID_GRADE_H":
                        return m_Grade;
                    
                    case "COL_ID_SYS_SCORECOUNT":
                    case "COL_ID_SYS_SCORECOUNT_H":
                        return m_ScoreCount;
                    
                    case "COL_ID_SYS_GRADECOUNT":
                    case "COL_ID_SYS_GRADECOUNT_H":
                        return m_GradeCount;

                    case "COL_ID_SCORE_S": return m_ScoreS;
                    case "COL_ID_GRADE_S": return m_GradeS;
                    case "COL_ID_SYS_SCORECOUNT_S": return m_ScoreCountS;
                    case "COL_ID_SYS_GRADECOUNT_S": return m_GradeCountS;

                    case "COL_ID_SCORE_O": return m_ScoreO;
                    case "COL_ID_GRADE_O": return m_GradeO;
                    case "COL_ID_SYS_SCORECOUNT_O": return m_ScoreCountO;
                    case "COL_ID_SYS_GRADECOUNT_O": return m_GradeCountO;
                   
                    // Each hydraulic ID has a COL_ID_SYS_* twin on the same field. A value written
                    // as COL_ID_SYS_MAX_SCORE therefore reads back as COL_ID_HYD_TOTAL.
                    case "COL_ID_HYD_TOTAL":
                    case "COL_ID_SYS_MAX_SCORE": 
                        return m_HydraulicTotal;
                    
                    case "COL_ID_HYD_GRADE":
                    case "COL_ID_SYS_MAX_GRADE":
                        return m_HydraulicGrade;
                    
                    case "COL_ID_HYD_COUNT":
                    case "COL_ID_SYS_DEF_COUNT": 
                        return m_HydraulicCount;
                    
                    case "COL_ID_HYD_PEAK":
                    case "COL_ID_SYS_DEF_PEAK": 
                        return m_HydraulicPeak;
                    
                    case "COL_ID_HYD_MEAN":
                    case "COL_ID_SYS_DEF_MEAN": 
                        return m_HydraulicMean;

                    // COL_ID_SYS_DEF_LENGTH shares the structural total, so a COL_ID_STR_TOTAL
                    // write also overwrites it.
                    case "COL_ID_STR_TOTAL":
                    case "COL_ID_SYS_DEF_LENGTH":
                        return m_StructTotal;
                       
                    case "COL_ID_STR_GRADE": return m_StructGrade;
                    case "COL_ID_STR_COUNT": return m_StructCount;
                    case "COL_ID_STR_PEAK": return m_StructPeak;
                    case "COL_ID_STR_MEAN": return m_StructMean;

                    case "COL_ID_SER_TOTAL": return m_ServiceTotal;
                    case "COL_ID_SER_GRADE": return m_ServiceGrade;
                    case "COL_ID_SER_COUNT": return m_ServiceCount;
                    case "COL_ID_SER_PEAK": return m_ServicePeak;
                    case "COL_ID_SER_MEAN": return m_ServiceMean;

                    // An unknown ID reads as null instead of reporting an error, so a misspelled
                    // ID gives the same result as a missing value.
                    default: return null;
                }
            }

            set
            {
                switch (id.ToUpper())
                {
                    case "COL_ID_SCORE":
                    case "COL_ID_SCORE_H":
                        m_Score = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE":
                    case "COL_ID_GRADE_H": 
                        m_Grade = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_SCORECOUNT":
                    case "COL_ID_SYS_SCORECOUNT_H":
                        m_ScoreCount = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT":
                    case "COL_ID_SYS_GRADECOUNT_H": 
                        m_GradeCount = Lib.ToDouble(value); break;
                    case "COL_ID_SCORE_S": m_ScoreS = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE_S": m_GradeS = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_SCORECOUNT_S": m_ScoreCountS = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT_S": m_GradeCountS = Lib.ToDouble(value); break;
                    case "COL_ID_SCORE_O": m_ScoreO = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE_O": m_GradeO = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_SCORECOUNT_O": m_ScoreCountO = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT_O": m_GradeCountO = Lib.ToDouble(value); break;
                   
                    case "COL_ID_HYD_TOTAL":
                    case "COL_ID_SYS_MAX_SCORE": 
                        m_HydraulicTotal = Lib.ToDouble(value); break;
                    
                    case "COL_ID_HYD_GRADE":
                    case "COL_ID_SYS_MAX_GRADE":
                        m_HydraulicGrade = Lib.ToDouble(value); break;
                    
                    case "COL_ID_HYD_COUNT":
                    case "COL_ID_SYS_DEF_COUNT": 
                        m_HydraulicCount = Lib.ToDouble(value); break;
                    
                    case "COL_ID_HYD_PEAK":
                    case "COL_ID_SYS_DEF_PEAK": 
                        m_HydraulicPeak = Lib.ToDouble(value); break;
                    
                    case "COL_ID_HYD_MEAN":
                    case "COL_ID_SYS_DEF_MEAN": 
                        m_HydraulicMean = Lib.ToDouble(value); break;

                    case "COL_ID_STR_TOTAL":
                    case "COL_ID_SYS_DEF_LENGTH":
                        m_StructTotal = Lib.ToDouble(value); break;
                       
                    case "COL_ID_STR_GRADE": m_StructGrade = Lib.ToDouble(value); break;
                    case "COL_ID_STR_COUNT": m_StructCount = Lib.ToDouble(value); break;
                    case "COL_ID_STR_PEAK": m_StructPeak = Lib.ToDouble(value); break;
                    case "COL_ID_STR_MEAN": m_StructMean = Lib.ToDouble(value); break;

                    case "COL_ID_SER_TOTAL": m_ServiceTotal = Lib.ToDouble(value); break;
                    case "COL_ID_SER_GRADE": m_ServiceGrade = Lib.ToDouble(value); break;
                    case "COL_ID_SER_COUNT": m_ServiceCount = Lib.ToDouble(value); break;
                    case "COL_ID_SER_PEAK": m_ServicePeak = Lib.ToDouble(value); break;
                    case "COL_ID_SER_MEAN": m_ServiceMean = Lib.ToDouble(value); break;

                    // '-' is accepted and ignored, so a placeholder column can be written without
                    // raising an error.
                    case "-": break;
                    // Any other ID is reported through CatalogError._throw at medium level,
                    // including IDs the getter can read.
                    default: CatalogError._throw(this, "Column ID '" +id+"' not found!", ErrorLevel.Medium); break;
                }
            }
        }

        /// <summary>
        /// Appends the record and returns that same instance, so a caller can attach it and keep a
        /// reference in one expression. Nothing checks for null or for a record already in the
        /// list, so the same record can be added twice.
        /// </summary>
        public DefectRecord Push(DefectRecord rec)
        {
            m_Defects.Add(rec);
            return rec;
        }

        /// <summary>
        /// ReadOnly marks these for property designers. None of them has a setter, and the indexer
        /// cannot write them, so the geometry stays as the constructor set it.
        /// </summary>
        [ReadOnly(true)]
        public double PipeLength
        {
            get { return m_PipeLength; }
        }

        [ReadOnly(true)]
        public double PipeDiameter
        {
            get { return m_ObjectDiameter; }
        }

        /// <summary>
        /// Returns the same field as PipeDiameter.
        /// </summary>
        [ReadOnly(true)]
        public double NodeDiameter
        {
            get { return m_ObjectDiameter; }
        }

        [ReadOnly(true)]
        public double SectionLength
        {
            get { return m_ObjectLength; }
        }

        /// <summary>
        /// Returns the same field as SectionLength.
        /// </summary>
        [ReadOnly(true)]
        public double NodeDepth
        {
            get { return m_ObjectLength; }
        }

        /// <summary>
        /// Exposed as an int, so assembly code can assign any integer, including values that are
        /// not members of the enum.
        /// </summary>
        public int ConstructionType
        {
            get { return m_ConstructionType; }
            internal set { m_ConstructionType = value; }
        }

        /// <summary>
        /// Category and Description supply the grouping and help text that property-grid style
        /// viewers display. This property shares m_DrainSystem with BasicConditionDrainCoefficient.
        /// </summary>
        [Description("Specifies the drain system or type (Parameter: 'DS', Column 'COL_ID_DRAIN_SYSTEM' or 'DT', Column 'COL_ID_DRAIN_TYPE')")]
        [Category("BasicCondition")]
        public string BasicConditionDrainSystem
        {
            get { return m_DrainSystem; }
            internal set { m_DrainSystem = value; }
        }

        /// <summary>
        /// Same field as BasicConditionDrainSystem, so this coefficient is held as text, not as a
        /// number.
        /// </summary>
        [Category("BasicCondition")]
        [Description("Specifies the drain coefficient (Parameter: 'DC', Column 'COL_ID_DRAIN_COEFF')")]
        public string BasicConditionDrainCoefficient
        {
            get { return m_DrainSystem; }
            internal set { m_DrainSystem = value; }
        }

        [Description("Specifies the waste water type (Parameter: 'WT', Column 'COL_ID_WW_TYPE').")]
        [Category("BasicCondition")]
        public string BasicConditionWaterType
        {
            get { return m_WaterType; }
            internal set { m_WaterType = value; }
        }

        /// <summary>
        /// Same field as BasicConditionWaterType.
        /// </summary>
        [Category("BasicCondition")]
        [Description("Specifies the channel coefficient (Parameter: 'CC', Column 'COL_ID_WATER_COEFF').")]
        public string BasicConditionChannelCoefficient
        {
            get { return m_WaterType; }
            internal set { m_WaterType = value; }
        }

        [Category("BasicCondition")]
        [Description("Specifies the protection area (Parameter: 'PA', Column 'COL_ID_PROT_AREA').")]
        public string BasicConditionProtectionArea
        {
            get { return m_ProtectionArea; }
            internal set { m_ProtectionArea = value; }
        }

        /// <summary>
        /// Same field as BasicConditionProtectionArea.
        /// </summary>
        [Description("Specifies the legal protection coefficient (Parameter: 'LP', Column 'COL_ID_LEGPROT_COEFF').")]
        [Category("BasicCondition")]
        public string BasicConditionLegalProtCoefficient
        {
            get { return m_ProtectionArea; }
            internal set { m_ProtectionArea = value; }
        }

        [Category("BasicCondition")]
        [Description("Specifies the soil type (Parameter: 'ST', Column 'COL_ID_SOIL_TYPE').")]
        public string BasicConditionSoilType
        {
            get { return m_SoilType; }
            internal set { m_SoilType = value; }
        }

        [Description("Specifies the ground water distance (Parameter: 'GW', Column 'COL_ID_GROUND_WATER').")]
        [Category("BasicCondition")]
        public string BasicConditionGroundWater
        {
            get { return m_GroundWater; }
            internal set { m_GroundWater = value; }
        }

        /// <summary>
        /// This class only stores the flag; nothing in this class computes from it.
        /// </summary>
        [Description("Enables the defect density calculation (Parameter: 'DD', 'calculated').")]
        [Category("BasicCondition")]
        public bool BasicConditionDefectDensity
        {
            get { return m_DefectDensity; }
            internal set { m_DefectDensity = value; }
        }

        [Description("Enables the defect length calculation (Parameter: 'DD', 'calculated').")]
        [Category("BasicCondition")]
        public bool BasicConditionDefectLength
        {
            get { return m_DefectLength; }
            internal set { m_DefectLength = value; }
        }

        /// <summary>
        /// Set only by a constructor or by assembly code. The indexer reads it under
        /// COL_ID_HYDRAULIC_COEFF but cannot write it.
        /// </summary>
        [Category("BasicCondition")]
        [Description("Specifies the hydraulic coefficient (Parameter: 'HC', Column 'manual input').")]
        public double BasicConditionHydraulicCoefficient
        {
            get { return m_HydraulicCoeff; }
            internal set { m_HydraulicCoeff = value; }
        }

        /// <summary>
        /// Anyone can read the statistics. They are set only by assembly code or by the indexer's
        /// statistic columns, and both constructors start them at 0.
        /// </summary>
        [Category("Statistics")]
        [Description("Represents the hydraulic total score.")]
        public double HydraulicTotal
        {
            get { return m_HydraulicTotal; }
            internal set { m_HydraulicTotal = value; }
        }

        [Category("Statistics")]
        [Description("Represents the hydraulic highest grade.")]
        public double HydraulicGrade
        {
            get { return m_HydraulicGrade; }
            internal set { m_HydraulicGrade = value; }
        }

        [Category("Statistics")]
        [Description("Represents the number of hydraulic defects.")]
        public double HydraulicCount
        {
            get { return m_HydraulicCount; }
            internal set { m_HydraulicCount = value; }
        }

        [Category("Statistics")]
        [Description("Represents the hydraulic peak score.")]
        public double HydraulicPeak
        {
            get { return m_HydraulicPeak; }
            internal set { m_HydraulicPeak = value; }
        }

        [Category("Statistics")]
        [Description("Represents the hydraulic mean score.")]
        public double HydraulicMean
        {
            get { return m_HydraulicMean; }
            internal set { m_HydraulicMean = value; }
        }

        [Category("Statistics")]
        [Description("Represents the structural total score.")]
        public double StructTotal
        {
            get { return m_StructTotal; }
            internal set { m_StructTotal = value; }
        }

        [Category("Statistics")]
        [Description("Represents the structural highest grade.")]
        public double StructGrade
        {
            get { return m_StructGrade; }
            internal set { m_StructGrade = value; }
        }

        [Category("Statistics")]
        [Description("Represents the number of structural defects.")]
        public double StructCount
        {
            get { return m_StructCount; }
            internal set { m_StructCount = value; }
        }

        [Category("Statistics")]
        [Description("Represents the structural peak score.")]
        public double StructPeak
        {
            get { return m_StructPeak; }
            internal set { m_StructPeak = value; }
        }

        [Category("Statistics")]
        [Description("Represents the structural mean score.")]
        public double StructMean
        {
            get { return m_StructMean; }
            internal set { m_StructMean = value; }
        }

        [Category("Statistics")]
        [Description("Represents the operating/sevice total score.")]
        public double ServiceTotal
        {
            get { return m_ServiceTotal; }
            internal set { m_ServiceTotal = value; }
        }

        [Category("Statistics")]
        [Description("Represents the operating/service highest grade.")]
        public double ServiceGrade
        {
            get { return m_ServiceGrade; }
            internal set { m_ServiceGrade = value; }
        }

        [Category("Statistics")]
        [Description("Represents the number of operating/service defects.")]
        public double ServiceCount
        {
            get { return m_ServiceCount; }
            internal set { m_ServiceCount = value; }
        }

        [Category("Statistics")]
        [Description("Represents the operating/service peak score,")]
        public double ServicePeak
        {
            get { return m_ServicePeak; }
            internal set { m_ServicePeak = value; }
        }

        [Category("Statistics")]
        [Description("Represents the operating/service mean score.")]
        public double ServiceMean
        {
            get { return m_ServiceMean; }
            internal set { m_ServiceMean = value; }
        }

        /// <summary>
        /// These internal aliases are the hydraulic statistics under another name. Setting
        /// SysDefCount to 4, for example, makes HydraulicCount and COL_ID_HYD_COUNT read 4.
        /// </summary>
        internal double SysMaxScore { 
            get{return m_HydraulicTotal;}
            set {m_HydraulicTotal = value;}
        }

        internal double SysMaxGrade
        {
            get { return m_HydraulicGrade; }
            set { m_HydraulicGrade = value; }
        }

        internal double SysDefCount
        {
            get { return m_HydraulicCount; }
            set { m_HydraulicCount = value; }
        }

        internal double SysDefPeak
        {
            get { return m_HydraulicPeak; }
            set { m_HydraulicPeak = value; }
        }

        internal double SysDefMean
        {
            get { return m_HydraulicMean; }
            set { m_HydraulicMean = value; }
        }

        /// <summary>
        /// The structural total under another name, so writing it replaces StructTotal.
        /// </summary>
        internal double SysDefLength
        {
            get { return m_StructTotal; }
            set { m_StructTotal = value; }
        }

        /// <summary>
        /// Returns the live list, not a copy, so adding or removing items through it changes this
        /// object's defects directly. The internal setter swaps in a different list; lists obtained
        /// earlier are no longer the one Push appends to. If null is assigned, a later Push throws
        /// NullReferenceException.
        /// </summary>
        public List<DefectRecord> Defects
        {
            get { return m_Defects; }
            internal set { m_Defects = value; }
        }
    }
}
