using System.Data.SqlClient;
using System.Data;
using System;

namespace UnitsSysLib
{



    /// <summary>
    /// Derived Units Enumerator
    /// </summary>
    public enum DerivedUnits
    {
        /// <summary>
        /// The numeric values are used as derived-unit IDs and are matched against DuName in the
        /// equation table, so they must not be renumbered.
        /// </summary>
        Length = 1, Mass = 2, Force = 3, Acceleration = 4, Area = 5,
    }
    /// <summary>
    /// UnitSystem holds all methods for unit conversion
    /// </summary>
    public class UnitSystem
    {
        /// <summary>
        /// XML Savepath for the instantiation of Unit systems
        /// </summary>
        public string SavePath { get { return _savePath; } set { _savePath = value; } }
        /// <summary>
        /// The table data is loaded by the constructor and can be replaced by InsMasterDataintoXML.
        /// All lookups read from this instance.
        /// </summary>
        AECERPDataSet Dsmasters = new AECERPDataSet();
        private string _savePath = "";
        /// <summary>
        /// Initializes xml data file into dataset object.
        /// </summary>
        /// <param name="savePath"></param>
        public UnitSystem(string savePath)
        {
            SavePath = savePath;
            // The XML file must exist and match the typed dataset schema. Otherwise ReadXml
            // throws, and the constructor fails.
            Dsmasters.ReadXml(SavePath);

        }
        /// <summary>
        /// Copies data from SQL to XML file of unit sys tables
        /// </summary>
        /// <returns></returns>
        public int InsMasterDataintoXML()
        {
            // This replaces the loaded dataset, so after this call conversions use the freshly
            // queried tables rather than the file at SavePath.
            Dsmasters = new AECERPDataSet();
            // The server is named by the "AECERP" connection string in the host's app.config.
            SqlDataAdapter oda = new SqlDataAdapter("SELECT * FROM T_D_UnitSys", System.Configuration.ConfigurationManager.ConnectionStrings["AECERP"].ConnectionString);
            // This first Fill names the target table by string. The later Fill calls pass the
            // typed tables directly, and the adapter keeps its connection string while only the
            // command text changes.
            oda.Fill(Dsmasters, "T_D_UnitSys");

            oda.SelectCommand.CommandText = "SELECT * FROM T_D_UnitSystem";
            oda.Fill(Dsmasters.T_D_UnitSystem);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_uLengths"; ;
            oda.Fill(Dsmasters.T_D_uLengths);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_uForces"; ;
            oda.Fill(Dsmasters.T_D_uForces);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_uMasses";
            oda.Fill(Dsmasters.T_D_uMasses);

            oda.SelectCommand.CommandText = "SELECT * FROM T_D_DerivedUnits"; ;
            oda.Fill(Dsmasters.T_D_DerivedUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_getDerivedUnitEquation"; ;
            oda.Fill(Dsmasters.T_D_getDerivedUnitEquation);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_LenghtUnits"; ;
            oda.Fill(Dsmasters.T_D_LenghtUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_MassUnits"; ;
            oda.Fill(Dsmasters.T_D_MassUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_ForceUnits"; ;
            oda.Fill(Dsmasters.T_D_ForceUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_PercentageUnits"; ;
            oda.Fill(Dsmasters.T_D_PercentageUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_TimeUnits"; ;
            oda.Fill(Dsmasters.T_D_TimeUnits);
            oda.SelectCommand.CommandText = "SELECT * FROM T_D_uTimes"; ;
            oda.Fill(Dsmasters.T_D_uTimes);

            // The output goes to SavePath, so a new instance built with the same SavePath reads
            // this data.
            Dsmasters.WriteXml(SavePath);
            // This always returns 1 when no exception is thrown. A failed query or write surfaces
            // as an exception.
            return 1;
        }


        /// <summary>
        /// Converts unit system from user values using the dataset exact fetching values.
        /// </summary>
        public string ConvertUnits(double inputValue, DerivedUnits derivedUnit, int inputUnitID, int outputUnitID)
        {
            int _derivedID = (int)derivedUnit;

            string outStr = "";

            int OutputLength = 1;
            int InputLength = 1;

            int OutputForce = 1;
            int InputForce = 1;

            int OutputMass = 1;
            int InputMass = 1;

            int OutputTime = 1;
            int InputTime = 1;

            // Only the dimension selected by derivedUnit receives the caller's IDs. The other
            // dimensions stay at ID 1 on both sides, so they convert to the same unit and their
            // factors normally come out as 1.
            switch (_derivedID)
            {
                case (int)DerivedUnits.Force:
                    OutputForce = outputUnitID;
                    InputForce = inputUnitID;
                    break;

                case (int)DerivedUnits.Length:
                case (int)DerivedUnits.Area:
                // The values 6, 12 and 13 are not members of the enum. They can only arrive by
                // casting an int to DerivedUnits, and they are treated as length-based.
                case 6:
                case 12:
                case 13:
                    OutputLength = outputUnitID;
                    InputLength = inputUnitID;
                    break;

                case (int)DerivedUnits.Mass:
                    OutputMass = outputUnitID;
                    InputMass = inputUnitID;
                    break;

                // Acceleration and any unlisted value leave every ID at 1, so only the equation
                // exponents for that ID affect the result.
                default:
                    break;
            }


            // Force IDs go into the first pair of parameters, then length, mass and time, matching
            // the DGETDefineSystem signature.
            outStr = DGETDefineSystem(inputValue, InputForce, OutputForce, InputLength, OutputLength, InputMass, OutputMass, InputTime, OutputTime, _derivedID);

            return outStr;
        }



        /// <summary>
        /// Converts unit system from user values using the dataset exact fetching values.
        /// </summary>
        /// <param name="UserValue"></param>
        /// <param name="DerivedUnitID"></param>
        /// <param name="InputLengthSymID"></param>
        /// <param name="OuttLengthSymID"></param>
        /// <param name="InputForceOrMassOrTimeSymID"></param>
        /// <param name="OutForceOrMassOrTimeSymID"></param>
        /// <returns></returns>
        public string ConvertUnits(double UserValue, int DerivedUnitID, int InputLengthSymID, int OuttLengthSymID, int InputForceOrMassOrTimeSymID, int OutForceOrMassOrTimeSymID)
        {
            string outStr = "";

            int InputMass = 1, OutputMass = 1;
            int InputForce = 1, OutputForce = 1;
            int OutputLength = 1, InputLength = 1;
            int InputTime = 1, OutputTime = 1;


            // Derived unit 4 pairs length with time. The second symbol pair is routed to time.
            if (DerivedUnitID == 4)
            {
                InputLength = InputLengthSymID;
                OutputLength = OuttLengthSymID;

                InputTime = InputForceOrMassOrTimeSymID;
                OutputTime = OutForceOrMassOrTimeSymID;
            }
            // These derived IDs pair length with force.
            if (DerivedUnitID == 7 || DerivedUnitID == 8 || DerivedUnitID == 10 || DerivedUnitID == 11)
            {
                InputLength = InputLengthSymID;
                OutputLength = OuttLengthSymID;

                InputForce = InputForceOrMassOrTimeSymID;
                OutputForce = OutForceOrMassOrTimeSymID;
            }
            // Derived unit 9 pairs length with mass.
            if (DerivedUnitID == 9)
            {
                InputLength = InputLengthSymID;
                OutputLength = OuttLengthSymID;

                InputMass = InputForceOrMassOrTimeSymID;
                OutputMass = OutForceOrMassOrTimeSymID;
            }

            // The arguments are passed by position, so their order must follow the parameter list
            // of DGETDefineSystem.
            outStr = DGETDefineSystem(UserValue, InputForce, OutputForce, InputLength, OutputLength, InputMass, OutputMass, InputTime, OutputTime, DerivedUnitID);

            return outStr;
        }



        /// <summary>
        /// Converts Design and Constructional unit system to user unit system in base units.
        /// </summary>
        /// <param name="UserValue">This value to represent the unit before conversions.</param>
        /// <param name="UserForceSymbolID">The User force symbol of which the user value is applicable.</param>
        /// <param name="DesginForceSymbol">The Design force symbol to denote the design system units.</param>
        /// <param name="UserLengthSymbolID">The User length symbol of which the user value is applicable.</param>
        /// <param name="DesginLengthSymbol">The Design length symbol to denote the design system units.</param>
        /// <param name="UserMassSymbolID">The User Mass symbol of which the user value is applicable.</param>
        /// <param name="DesignMassSymbol">The Design Mass symbol to denote the design system units.</param>
        /// <param name="InputTime">The User time unit ID.</param>
        /// <param name="OutputTime">The Design time unit ID.</param>
        /// <param name="DuID">Is the ID value of the Derived Units.</param>
        /// <returns></returns>
        public string DGETDefineSystem(double UserValue, int UserForceSymbolID, int DesginForceSymbol, int UserLengthSymbolID, int DesginLengthSymbol, int UserMassSymbolID, int DesignMassSymbol, int InputTime, int OutputTime, int DuID)
        {
            double TTime;
            double uF = 0;
            double dF = 0;
            double uM = 0;
            double dM = 0;
            int SysIDUserSpecificLength;
            int SysIDDesignSpecificLength;
            int SysIDDForceSpecificDesignForce;
            int SysIDDMassSpecificDesignMass;
            DataRow[] dr;
            double TotalDesignLength;
            double TotalUserForce;
            double TotalUserLength;
            double TotalDesignForce;
            double UserLengthRatio;
            double DesignLengthRatio;
            double redirectVal;
            double DesignLength;
            double DesignForce;
            double DesignMass;
            double TotalforUserLengthRatio;
            double TotalforDesignLengthRatio;
            double TotalUserLengthRatio;
            double TotalDesignLengthRatio;
            double forceconversion;
            double Intime;
            double OutTime;

            TotalDesignLength = 0d;
            TotalUserForce = 0d;
            TotalUserLength = 0d;
            TotalDesignForce = 0d;

            UserLengthRatio = 0d;
            DesignLengthRatio = 0d;
            redirectVal = 0d;
            DesignLength = 0d;
            DesignForce = 0d;
            DesignMass = 0d;
            TotalforUserLengthRatio = 0d;
            TotalforDesignLengthRatio = 0d;
            forceconversion = 0d;
            Intime = 0d;
            OutTime = 0d;
            string sOut = "";
            // Conversion of Equations from Derived Units
            dr = Dsmasters.T_D_getDerivedUnitEquation.Select("DuName='" + DuID + "'");
            // When no equation row matches DuID, all four exponents stay 0, and the final result
            // is UserValue multiplied by 1.
            if (dr.Length > 0)
            {
                // The column-to-variable mapping is positional and must match the exponent order
                // used in the final formula. fPow goes to the force factor, lPow to length, mPow
                // to mass and tPow to time.
                uF = System.Convert.ToDouble(dr[0]["fPow"].ToString());
                uM = System.Convert.ToDouble(dr[0]["lPow"].ToString());
                dM = System.Convert.ToDouble(dr[0]["mPow"].ToString());
                dF = System.Convert.ToDouble(dr[0]["tPow"].ToString());
            }
            // Initialize Variables to Zero...
            TotalDesignLength = 0;
            TotalUserForce = 0;
            TotalUserLength = 0;
            TotalDesignForce = 0;
            // Get the Length Symbol of the users length unit for the conversion
            DataRow[] drs = (Dsmasters.T_D_uLengths.Select("uLSymbol='" + UserLengthSymbolID + "'"));
            if (drs.Length > 0)
            {
                // This repeats the Select that filled drs. Both queries match on the uLSymbol
                // column, while the later multiplier lookups match on ID.
                SysIDUserSpecificLength = System.Convert.ToInt32(Dsmasters.T_D_uLengths.Select("uLSymbol='" + UserLengthSymbolID + "'")[0]["SysID"]);
            }
            else
            {
                SysIDUserSpecificLength = 0;
            }

            // When no length system is found, the ID is 0, so this Select matches only a row whose
            // ID is 0.
            DataRow[] drss = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
            if (drss.Length > 0)
            {
                DataRow[] drl = (Dsmasters.T_D_LenghtUnits.Select("UnitSysID='" + System.Convert.ToInt32(drss[0]["ID"].ToString()) + "'"));
                if (drl.Length > 0)
                {
                    // This stores the UnitSysID value itself, not a ratio column.
                    TotalUserLengthRatio = System.Convert.ToDouble(drl[0]["UnitSysID"]);
                }
            }
            // Start the Construction of the foot ...
            drs = (Dsmasters.T_D_uLengths.Select("ID='" + UserLengthSymbolID + "'"));
            // The symbol ID is matched against the ID column here, while the system lookup above
            // matched it against uLSymbol.
            if (drs.Length > 0)
            {
                UserLengthRatio = System.Convert.ToDouble(drs[0]["UlMultiplier"]);
            }
            else
            {
                UserLengthRatio = 0;
            }
            // Get the Design Length Symbol
            drs = (Dsmasters.T_D_uLengths.Select("ID='" + DesginLengthSymbol + "'"));
            if (drs.Length > 0)
            {
                SysIDDesignSpecificLength = System.Convert.ToInt32(drs[0]["SysID"]);
            }
            else
            {
                SysIDDesignSpecificLength = 0;
            }
            // To Fetch the Conversion for the foot from one Unit System to another UnitSys..
            if (SysIDUserSpecificLength != SysIDDesignSpecificLength)
            {
                // Fetch the value from the user Unit System
                drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
                if (drs.Length > 0)
                {
                    TotalUserLength = System.Convert.ToDouble(drs[0]["LenghtSIEquivalent"]);
                }

                // Fetch the Value from the Design Unit System
                drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDesignSpecificLength + "'"));
                if (drs.Length > 0)
                {
                    TotalDesignLength = System.Convert.ToDouble(drs[0]["LenghtSIEquivalent"]);
                }
            }
            // Fetch for the Design Length Unit
            drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDesignSpecificLength + "'"));
            if (drs.Length > 0)
            {
                DataRow[] drl = (Dsmasters.T_D_LenghtUnits.Select("UnitSysID='" + System.Convert.ToInt32((drs[0]["ID"]).ToString()) + "'"));
                if (drl.Length > 0)
                {
                    TotalDesignLengthRatio = System.Convert.ToDouble(drl[0]["UnitSysID"]);
                }
            }
            // 'Get the Length of the Design Length Symbol ...
            drs = (Dsmasters.T_D_uLengths.Select("ID='" + DesginLengthSymbol + "'"));
            if (drs.Length > 0)
            {
                DesignLengthRatio = System.Convert.ToDouble(drs[0]["UlMultiplier"]);
            }
            else
            {
                DesignLengthRatio = 0;
            }


            // ''---------To find the Length of a particular length to the length of the design system
            if ((SysIDUserSpecificLength == 2 && SysIDDesignSpecificLength == 1))
            {
                // This branch covers only the user system 2 to design system 1 pair. Every other
                // pair, including the same system on both sides, falls to the plain multiplier
                // ratio below.
                redirectVal = 1 * TotalUserLength * DesignLengthRatio * TotalDesignLength / UserLengthRatio;
            }
            else if ((SysIDUserSpecificLength == 1 && SysIDDesignSpecificLength == 2))
            {
                redirectVal = 1 * TotalUserLength / UserLengthRatio / TotalDesignLength * DesignLengthRatio;
            }
            else
            {
                // Same-system case, with the factor equal to design multiplier divided by user
                // multiplier. For example, 1000 / 1 gives 1000. A user multiplier of 0, which
                // means the symbol was not found, gives Infinity.
                redirectVal = 1 * DesignLengthRatio / UserLengthRatio;
            }
            DesignLength = redirectVal;// end of value...

            //Fetch for the Design Force Symbol
            drs = (Dsmasters.T_D_uForces.Select("uFSymbol='" + UserForceSymbolID + "'"));
            if (drs.Length > 0)
            {
                // This reuses the length system variable for the force system. Everything below
                // depends on this reassignment, so it must happen before the force and mass
                // comparisons.
                SysIDUserSpecificLength = System.Convert.ToInt32(drs[0]["SysID"]);
            }
            else
            {
                SysIDUserSpecificLength = 0;
            }
            // Fetch the Mass of the user unit symbol..
            drss = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
            if (drss.Length > 0)
            {
                TotalUserForce = System.Convert.ToDouble(drss[0]["MassSIEquivalent"]);
            }
            // Get the Length of the user Force Symbol ...
            drss = (Dsmasters.T_D_uForces.Select("ID='" + UserForceSymbolID + "'"));
            if (drss.Length > 0)
            {
                // UserLengthRatio and DesignLengthRatio are reused as the user and design
                // multipliers for force, then mass, then time. Each section must set them before
                // its own formula runs.
                UserLengthRatio = System.Convert.ToDouble(drss[0]["UFMultiplier"]);
            }
            else
            {
                UserLengthRatio = 0;
            }
            // Fetch the force for the Force Units ...
            drs = (Dsmasters.T_D_uForces.Select("uFSymbol='" + DesginForceSymbol + "'"));
            if (drs.Length > 0)
            {
                SysIDDForceSpecificDesignForce = System.Convert.ToInt32(drs[0]["SysID"]);
            }
            else
            {
                SysIDDForceSpecificDesignForce = 0;
            }

            // To Fetch the Conversion for the foot .. from one Unit System to another UnitSys..
            if (SysIDUserSpecificLength != SysIDDForceSpecificDesignForce)
            {
                // Fetch the value from the user Unit System
                drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
                if (drs.Length > 0)
                {
                    TotalforUserLengthRatio = System.Convert.ToDouble(drs[0]["MassSIEquivalent"]);
                }

                // Fetch the Value from the Design Unit System
                drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDForceSpecificDesignForce + "'"));
                if (drs.Length > 0)
                {
                    TotalforDesignLengthRatio = System.Convert.ToDouble(drs[0]["MassSIEquivalent"]);
                }
            }
            // Fetch for the Force Design Force Unit
            drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDForceSpecificDesignForce + "'"));
            if (drs.Length > 0)
            {
                TotalDesignForce = System.Convert.ToDouble(drs[0]["MassSIEquivalent"]);
            }
            // 'Get the Length of the Design Force Symbol ...
            drs = (Dsmasters.T_D_uForces.Select("ID='" + DesginForceSymbol + "'"));
            if (drs.Length > 0)
            {
                DesignLengthRatio = System.Convert.ToDouble(drs[0]["UFMultiplier"]);
            }
            double conversion;
            if (SysIDUserSpecificLength == 2 && SysIDDForceSpecificDesignForce == 1)
            {
                // A force is a mass times a length: the mass equivalents above give the mass part,
                // and this constant the length part, in either direction.
                conversion = 0.3048;//'feets to metre Convertion ...
                forceconversion = 1 * TotalforUserLengthRatio * DesignLengthRatio * TotalforDesignLengthRatio / UserLengthRatio * (conversion);
            }
            else if (SysIDUserSpecificLength == 1 && SysIDDForceSpecificDesignForce == 2)
            {
                conversion = 1 / 0.3048;//'metre to feets Convertion ...
                forceconversion = 1 * TotalforUserLengthRatio / UserLengthRatio / TotalforDesignLengthRatio * DesignLengthRatio * conversion;
            }
            else
            {
                forceconversion = 1 * DesignLengthRatio / UserLengthRatio;
            }
            DesignForce = forceconversion;// 'Design force ended....
            // Start the Construction for Mass..
            drs = (Dsmasters.T_D_uMasses.Select("uMSymbol='" + UserMassSymbolID + "'"));
            // There is no else branch here, so when the user mass symbol is unknown the system ID
            // is still the one left over from the user force lookup.
            if (drs.Length > 0)
            {
                SysIDUserSpecificLength = System.Convert.ToInt32(drs[0]["SysID"]);
            }
            // Fetch the Mass of the user unit symbol..
            drss = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
            if (drss.Length > 0)
            {
                TotalUserForce = System.Convert.ToDouble(drss[0]["MassUnit"]);
            }
            // Get the multiplier of the user Mass Symbol ...
            drs = (Dsmasters.T_D_uMasses.Select("ID='" + UserMassSymbolID + "'"));
            if (drs.Length > 0)
            {
                UserLengthRatio = System.Convert.ToDouble(drs[0]["UMMultiplier"]);
            }
            // Fetch the system for the Design Mass Units ...
            drs = (Dsmasters.T_D_uMasses.Select("uMSymbol='" + DesignMassSymbol + "'"));
            if (drs.Length > 0)
            {
                SysIDDMassSpecificDesignMass = System.Convert.ToInt32(drs[0]["SysID"]);
            }
            else
            {
                // When the design mass symbol is not found, the design mass system falls back to
                // the design force system found above. The earlier sections always assign the
                // system variable they use, so this fallback keeps it from being left unassigned.
                SysIDDMassSpecificDesignMass = SysIDDForceSpecificDesignForce;
            }
            // To Fetch the Conversion for the foot ... from one Unit System to another UnitSys..
            if (SysIDUserSpecificLength != SysIDDMassSpecificDesignMass)
            {
                // Fetch the value from the user Unit System
                drss = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDUserSpecificLength + "'"));
                if (drss.Length > 0)
                {
                    TotalforUserLengthRatio = System.Convert.ToDouble(drss[0]["MassSIEquivalent"]);
                }
                // Fetch the Value from the Design Unit System
                drs = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDMassSpecificDesignMass + "'"));
                if (drs.Length > 0)
                {
                    TotalforDesignLengthRatio = System.Convert.ToDouble(drs[0]["MassSIEquivalent"]);
                }
            }
            // Fetch for the Mass Unit Symbol
            drss = (Dsmasters.T_D_UnitSystem.Select("ID='" + SysIDDMassSpecificDesignMass + "'"));
            if (drss.Length > 0)
            {
                TotalDesignForce = System.Convert.ToDouble(drss[0]["MassUnit"]);
            }
            // 'Get the multiplier of the Design Mass Symbol ...
            drss = (Dsmasters.T_D_uMasses.Select("ID='" + DesignMassSymbol + "'"));
            if (drss.Length > 0)
            {
                DesignLengthRatio = System.Convert.ToDouble(drss[0]["UMMultiplier"]);
            }

            if (SysIDUserSpecificLength == 2 && SysIDDMassSpecificDesignMass == 1)
            {
                DesignMass = 1 * TotalforUserLengthRatio * DesignLengthRatio * TotalforDesignLengthRatio / UserLengthRatio;
            }
            else if (SysIDUserSpecificLength == 1 && SysIDDMassSpecificDesignMass == 2)
            {
                DesignMass = 1 * TotalforUserLengthRatio / UserLengthRatio / TotalforDesignLengthRatio * DesignLengthRatio;
            }
            else
            {
                DesignMass = 1 * DesignLengthRatio / UserLengthRatio;
            }
            // Construction for Mass End....

            // Construction For time like Sec > Minutes > Hours > Days
            dr = (Dsmasters.T_D_uTimes.Select("ID='" + 1 + "'"));
            if (dr.Length > 0)
            {
                // This value is overwritten by the multiplier lookup further down before it is
                // used.
                OutTime = System.Convert.ToInt32(dr[0]["uTsymbol"]);
            }
            else
            {
                OutTime = 0;
            }
            // USER TYPE 
            dr = (Dsmasters.T_D_uTimes.Select("ID='" + InputTime + "'"));
            if (dr.Length > 0)
            {
                // These symbol lookups also fill the multiplier variables, but the time factor
                // uses Intime and OutTime. Convert.ToInt32 truncates or rounds any fractional
                // stored value.
                UserLengthRatio = System.Convert.ToInt32(dr[0]["uTsymbol"]);
            }
            else
            {
                UserLengthRatio = 0;
            }

            // DESING TYPE => RECEIVE VALUES.!
            dr = (Dsmasters.T_D_uTimes.Select("ID='" + OutputTime + "'"));
            if (dr.Length > 0)
            {
                DesignLengthRatio = System.Convert.ToInt32(dr[0]["uTsymbol"]);
            }
            else
            {
                DesignLengthRatio = 0;
            }

            // UNIT Time Seconds > Mins > Hrs > Days Conversion....


            dr = (Dsmasters.T_D_uTimes.Select("ID='" + InputTime + "'"));
            if (dr.Length > 0)
            {
                // Time multipliers are converted to Int32, so a fractional multiplier in the table
                // is rounded to the nearest whole number.
                Intime = System.Convert.ToInt32(dr[0]["uTMultiplier"]);
            }
            else
            {
                Intime = 0;
            }

            dr = (Dsmasters.T_D_uTimes.Select("ID='" + OutputTime + "'"));
            if (dr.Length > 0)
            {
                OutTime = System.Convert.ToInt32(dr[0]["uTMultiplier"]);
            }
            else
            {
                OutTime = 0;
            }

            // TIME CONVERTER...
            TTime = 1d * Intime / OutTime;

            // FINAL OUTPUT FOR THE CONVERTER...
            try
            {
                // Each factor is raised to the exponent read from the equation row, so a dimension
                // with exponent 0 contributes Math.Pow(x, 0) = 1 even when its factor is 0,
                // Infinity or NaN. For example, UserValue 2, DesignLength 1000 and uM 2 with the
                // other exponents 0 give 2 * 1000^2 = 2000000. Math.Pow and double multiplication
                // do not throw here, so an unusable factor shows up as "NaN" or "∞" text rather
                // than an empty result.
                sOut = (UserValue * System.Math.Pow(DesignForce, uF) * System.Math.Pow(DesignLength, uM) * System.Math.Pow(DesignMass, dM) * System.Math.Pow(TTime, dF)).ToString();
            }
            catch (Exception)
            {
            }

            // END OF CONVERSION CALCULATIONS...
            return sOut;
        }

        /// <summary>
        /// Retrieves the DerivedUnits table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetDerivedUnits()
        {
            DataTable dt = new DataTable();
            // This returns the live table from the dataset, not a copy, so changes made by the
            // caller affect later conversions. The new DataTable created above is discarded.
            dt = Dsmasters.T_D_DerivedUnits;
            return dt;
        }

        /// <summary>
        ///  Retrieves a copy of the LenghtUnit table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public AECERPDataSet.T_D_LenghtUnitsDataTable GetLengthUnits()
        {
            AECERPDataSet ds = new AECERPDataSet();

            // Only this getter returns a copy, so callers can change the result without touching
            // the conversion data.
            return (AECERPDataSet.T_D_LenghtUnitsDataTable)Dsmasters.T_D_LenghtUnits.Copy();
        }

        /// <summary>
        ///  Retrieves the MassUnit table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetMassUnits()
        {
            DataTable dt = new DataTable();
            dt = Dsmasters.T_D_MassUnits;
            return dt;
        }
        /// <summary>
        ///  Retrieves the ForceUnit table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetForceUnits()
        {
            DataTable dt = new DataTable();
            dt = Dsmasters.T_D_ForceUnits;

            return dt;
        }
        /// <summary>
        ///  Retrieves the uLength table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetuLength()
        {
            // This returns the live uLengths table used by DGETDefineSystem. Editing its rows
            // changes later conversion results.
            DataTable dt = new DataTable();
            dt = Dsmasters.T_D_uLengths;
            return dt;
        }

        /// <summary>
        ///  Retrieves the uMass table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetuMass()
        {
            DataTable dt = new DataTable();
            dt = Dsmasters.T_D_uMasses;
            return dt;
        }

        /// <summary>
        ///  Retrieves the uForce table from the Dataset.
        /// </summary>
        /// <returns></returns>
        public DataTable GetuForce()
        {
            DataTable dt = new DataTable();
            dt = Dsmasters.T_D_uForces;
            return dt;
        }
    }
}
