// Typed DataSet for AECERPDataSet.xsd, laid out as Visual Studio's dataset generator lays one out.
// It holds the unit tables of the AECERP database that UnitSystem reads (from the XML file) and
// fills (from SQL Server), with the columns that UnitSystem uses.
using System.Data;

namespace UnitsSysLib
{
    /// <summary>
    /// Represents a strongly typed in-memory cache of the AECERP unit tables.
    /// </summary>
    [System.ComponentModel.DesignerCategory("code")]
    [System.Xml.Serialization.XmlRoot("AECERPDataSet")]
    public partial class AECERPDataSet : DataSet
    {
        private T_D_UnitSysDataTable tableT_D_UnitSys;
        private T_D_UnitSystemDataTable tableT_D_UnitSystem;
        private T_D_uLengthsDataTable tableT_D_uLengths;
        private T_D_uForcesDataTable tableT_D_uForces;
        private T_D_uMassesDataTable tableT_D_uMasses;
        private T_D_DerivedUnitsDataTable tableT_D_DerivedUnits;
        private T_D_getDerivedUnitEquationDataTable tableT_D_getDerivedUnitEquation;
        private T_D_LenghtUnitsDataTable tableT_D_LenghtUnits;
        private T_D_MassUnitsDataTable tableT_D_MassUnits;
        private T_D_ForceUnitsDataTable tableT_D_ForceUnits;
        private T_D_PercentageUnitsDataTable tableT_D_PercentageUnits;
        private T_D_TimeUnitsDataTable tableT_D_TimeUnits;
        private T_D_uTimesDataTable tableT_D_uTimes;

        public AECERPDataSet()
        {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public T_D_UnitSysDataTable T_D_UnitSys
        {
            get { return this.tableT_D_UnitSys; }
        }

        public T_D_UnitSystemDataTable T_D_UnitSystem
        {
            get { return this.tableT_D_UnitSystem; }
        }

        public T_D_uLengthsDataTable T_D_uLengths
        {
            get { return this.tableT_D_uLengths; }
        }

        public T_D_uForcesDataTable T_D_uForces
        {
            get { return this.tableT_D_uForces; }
        }

        public T_D_uMassesDataTable T_D_uMasses
        {
            get { return this.tableT_D_uMasses; }
        }

        public T_D_DerivedUnitsDataTable T_D_DerivedUnits
        {
            get { return this.tableT_D_DerivedUnits; }
        }

        public T_D_getDerivedUnitEquationDataTable T_D_getDerivedUnitEquation
        {
            get { return this.tableT_D_getDerivedUnitEquation; }
        }

        public T_D_LenghtUnitsDataTable T_D_LenghtUnits
        {
            get { return this.tableT_D_LenghtUnits; }
        }

        public T_D_MassUnitsDataTable T_D_MassUnits
        {
            get { return this.tableT_D_MassUnits; }
        }

        public T_D_ForceUnitsDataTable T_D_ForceUnits
        {
            get { return this.tableT_D_ForceUnits; }
        }

        public T_D_PercentageUnitsDataTable T_D_PercentageUnits
        {
            get { return this.tableT_D_PercentageUnits; }
        }

        public T_D_TimeUnitsDataTable T_D_TimeUnits
        {
            get { return this.tableT_D_TimeUnits; }
        }

        public T_D_uTimesDataTable T_D_uTimes
        {
            get { return this.tableT_D_uTimes; }
        }

        public override DataSet Clone()
        {
            AECERPDataSet cln = ((AECERPDataSet)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars()
        {
            this.tableT_D_UnitSys = ((T_D_UnitSysDataTable)(base.Tables["T_D_UnitSys"]));
            if ((this.tableT_D_UnitSys != null))
            {
                this.tableT_D_UnitSys.InitVars();
            }
            this.tableT_D_UnitSystem = ((T_D_UnitSystemDataTable)(base.Tables["T_D_UnitSystem"]));
            if ((this.tableT_D_UnitSystem != null))
            {
                this.tableT_D_UnitSystem.InitVars();
            }
            this.tableT_D_uLengths = ((T_D_uLengthsDataTable)(base.Tables["T_D_uLengths"]));
            if ((this.tableT_D_uLengths != null))
            {
                this.tableT_D_uLengths.InitVars();
            }
            this.tableT_D_uForces = ((T_D_uForcesDataTable)(base.Tables["T_D_uForces"]));
            if ((this.tableT_D_uForces != null))
            {
                this.tableT_D_uForces.InitVars();
            }
            this.tableT_D_uMasses = ((T_D_uMassesDataTable)(base.Tables["T_D_uMasses"]));
            if ((this.tableT_D_uMasses != null))
            {
                this.tableT_D_uMasses.InitVars();
            }
            this.tableT_D_DerivedUnits = ((T_D_DerivedUnitsDataTable)(base.Tables["T_D_DerivedUnits"]));
            if ((this.tableT_D_DerivedUnits != null))
            {
                this.tableT_D_DerivedUnits.InitVars();
            }
            this.tableT_D_getDerivedUnitEquation = ((T_D_getDerivedUnitEquationDataTable)(base.Tables["T_D_getDerivedUnitEquation"]));
            if ((this.tableT_D_getDerivedUnitEquation != null))
            {
                this.tableT_D_getDerivedUnitEquation.InitVars();
            }
            this.tableT_D_LenghtUnits = ((T_D_LenghtUnitsDataTable)(base.Tables["T_D_LenghtUnits"]));
            if ((this.tableT_D_LenghtUnits != null))
            {
                this.tableT_D_LenghtUnits.InitVars();
            }
            this.tableT_D_MassUnits = ((T_D_MassUnitsDataTable)(base.Tables["T_D_MassUnits"]));
            if ((this.tableT_D_MassUnits != null))
            {
                this.tableT_D_MassUnits.InitVars();
            }
            this.tableT_D_ForceUnits = ((T_D_ForceUnitsDataTable)(base.Tables["T_D_ForceUnits"]));
            if ((this.tableT_D_ForceUnits != null))
            {
                this.tableT_D_ForceUnits.InitVars();
            }
            this.tableT_D_PercentageUnits = ((T_D_PercentageUnitsDataTable)(base.Tables["T_D_PercentageUnits"]));
            if ((this.tableT_D_PercentageUnits != null))
            {
                this.tableT_D_PercentageUnits.InitVars();
            }
            this.tableT_D_TimeUnits = ((T_D_TimeUnitsDataTable)(base.Tables["T_D_TimeUnits"]));
            if ((this.tableT_D_TimeUnits != null))
            {
                this.tableT_D_TimeUnits.InitVars();
            }
            this.tableT_D_uTimes = ((T_D_uTimesDataTable)(base.Tables["T_D_uTimes"]));
            if ((this.tableT_D_uTimes != null))
            {
                this.tableT_D_uTimes.InitVars();
            }
        }

        private void InitClass()
        {
            this.DataSetName = "AECERPDataSet";
            this.Prefix = "";
            this.EnforceConstraints = true;
            this.tableT_D_UnitSys = new T_D_UnitSysDataTable();
            base.Tables.Add(this.tableT_D_UnitSys);
            this.tableT_D_UnitSystem = new T_D_UnitSystemDataTable();
            base.Tables.Add(this.tableT_D_UnitSystem);
            this.tableT_D_uLengths = new T_D_uLengthsDataTable();
            base.Tables.Add(this.tableT_D_uLengths);
            this.tableT_D_uForces = new T_D_uForcesDataTable();
            base.Tables.Add(this.tableT_D_uForces);
            this.tableT_D_uMasses = new T_D_uMassesDataTable();
            base.Tables.Add(this.tableT_D_uMasses);
            this.tableT_D_DerivedUnits = new T_D_DerivedUnitsDataTable();
            base.Tables.Add(this.tableT_D_DerivedUnits);
            this.tableT_D_getDerivedUnitEquation = new T_D_getDerivedUnitEquationDataTable();
            base.Tables.Add(this.tableT_D_getDerivedUnitEquation);
            this.tableT_D_LenghtUnits = new T_D_LenghtUnitsDataTable();
            base.Tables.Add(this.tableT_D_LenghtUnits);
            this.tableT_D_MassUnits = new T_D_MassUnitsDataTable();
            base.Tables.Add(this.tableT_D_MassUnits);
            this.tableT_D_ForceUnits = new T_D_ForceUnitsDataTable();
            base.Tables.Add(this.tableT_D_ForceUnits);
            this.tableT_D_PercentageUnits = new T_D_PercentageUnitsDataTable();
            base.Tables.Add(this.tableT_D_PercentageUnits);
            this.tableT_D_TimeUnits = new T_D_TimeUnitsDataTable();
            base.Tables.Add(this.tableT_D_TimeUnits);
            this.tableT_D_uTimes = new T_D_uTimesDataTable();
            base.Tables.Add(this.tableT_D_uTimes);
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_UnitSysDataTable : DataTable
        {
            public T_D_UnitSysDataTable()
            {
                this.TableName = "T_D_UnitSys";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_UnitSysDataTable cln = ((T_D_UnitSysDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_UnitSysDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_UnitSystemDataTable : DataTable
        {
            private DataColumn columnID;
            private DataColumn columnLenghtSIEquivalent;
            private DataColumn columnMassSIEquivalent;
            private DataColumn columnMassUnit;

            public T_D_UnitSystemDataTable()
            {
                this.TableName = "T_D_UnitSystem";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_UnitSystemDataTable cln = ((T_D_UnitSystemDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_UnitSystemDataTable();
            }

            internal void InitVars()
            {
                this.columnID = base.Columns["ID"];
                this.columnLenghtSIEquivalent = base.Columns["LenghtSIEquivalent"];
                this.columnMassSIEquivalent = base.Columns["MassSIEquivalent"];
                this.columnMassUnit = base.Columns["MassUnit"];
            }

            private void InitClass()
            {
                this.columnID = new DataColumn("ID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnLenghtSIEquivalent = new DataColumn("LenghtSIEquivalent", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnLenghtSIEquivalent);
                this.columnMassSIEquivalent = new DataColumn("MassSIEquivalent", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnMassSIEquivalent);
                this.columnMassUnit = new DataColumn("MassUnit", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnMassUnit);
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnID }, true));
                this.columnID.AllowDBNull = false;
                this.columnID.Unique = true;
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_uLengthsDataTable : DataTable
        {
            private DataColumn columnID;
            private DataColumn columnuLSymbol;
            private DataColumn columnSysID;
            private DataColumn columnUlMultiplier;

            public T_D_uLengthsDataTable()
            {
                this.TableName = "T_D_uLengths";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_uLengthsDataTable cln = ((T_D_uLengthsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_uLengthsDataTable();
            }

            internal void InitVars()
            {
                this.columnID = base.Columns["ID"];
                this.columnuLSymbol = base.Columns["uLSymbol"];
                this.columnSysID = base.Columns["SysID"];
                this.columnUlMultiplier = base.Columns["UlMultiplier"];
            }

            private void InitClass()
            {
                this.columnID = new DataColumn("ID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnuLSymbol = new DataColumn("uLSymbol", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnuLSymbol);
                this.columnSysID = new DataColumn("SysID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnSysID);
                this.columnUlMultiplier = new DataColumn("UlMultiplier", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnUlMultiplier);
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnID }, true));
                this.columnID.AllowDBNull = false;
                this.columnID.Unique = true;
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_uForcesDataTable : DataTable
        {
            private DataColumn columnID;
            private DataColumn columnuFSymbol;
            private DataColumn columnSysID;
            private DataColumn columnUFMultiplier;

            public T_D_uForcesDataTable()
            {
                this.TableName = "T_D_uForces";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_uForcesDataTable cln = ((T_D_uForcesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_uForcesDataTable();
            }

            internal void InitVars()
            {
                this.columnID = base.Columns["ID"];
                this.columnuFSymbol = base.Columns["uFSymbol"];
                this.columnSysID = base.Columns["SysID"];
                this.columnUFMultiplier = base.Columns["UFMultiplier"];
            }

            private void InitClass()
            {
                this.columnID = new DataColumn("ID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnuFSymbol = new DataColumn("uFSymbol", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnuFSymbol);
                this.columnSysID = new DataColumn("SysID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnSysID);
                this.columnUFMultiplier = new DataColumn("UFMultiplier", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnUFMultiplier);
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnID }, true));
                this.columnID.AllowDBNull = false;
                this.columnID.Unique = true;
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_uMassesDataTable : DataTable
        {
            private DataColumn columnID;
            private DataColumn columnuMSymbol;
            private DataColumn columnSysID;
            private DataColumn columnUMMultiplier;

            public T_D_uMassesDataTable()
            {
                this.TableName = "T_D_uMasses";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_uMassesDataTable cln = ((T_D_uMassesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_uMassesDataTable();
            }

            internal void InitVars()
            {
                this.columnID = base.Columns["ID"];
                this.columnuMSymbol = base.Columns["uMSymbol"];
                this.columnSysID = base.Columns["SysID"];
                this.columnUMMultiplier = base.Columns["UMMultiplier"];
            }

            private void InitClass()
            {
                this.columnID = new DataColumn("ID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnuMSymbol = new DataColumn("uMSymbol", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnuMSymbol);
                this.columnSysID = new DataColumn("SysID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnSysID);
                this.columnUMMultiplier = new DataColumn("UMMultiplier", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnUMMultiplier);
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnID }, true));
                this.columnID.AllowDBNull = false;
                this.columnID.Unique = true;
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_DerivedUnitsDataTable : DataTable
        {
            public T_D_DerivedUnitsDataTable()
            {
                this.TableName = "T_D_DerivedUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_DerivedUnitsDataTable cln = ((T_D_DerivedUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_DerivedUnitsDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_getDerivedUnitEquationDataTable : DataTable
        {
            private DataColumn columnDuName;
            private DataColumn columnfPow;
            private DataColumn columnlPow;
            private DataColumn columnmPow;
            private DataColumn columntPow;

            public T_D_getDerivedUnitEquationDataTable()
            {
                this.TableName = "T_D_getDerivedUnitEquation";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_getDerivedUnitEquationDataTable cln = ((T_D_getDerivedUnitEquationDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_getDerivedUnitEquationDataTable();
            }

            internal void InitVars()
            {
                this.columnDuName = base.Columns["DuName"];
                this.columnfPow = base.Columns["fPow"];
                this.columnlPow = base.Columns["lPow"];
                this.columnmPow = base.Columns["mPow"];
                this.columntPow = base.Columns["tPow"];
            }

            private void InitClass()
            {
                this.columnDuName = new DataColumn("DuName", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnDuName);
                this.columnfPow = new DataColumn("fPow", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnfPow);
                this.columnlPow = new DataColumn("lPow", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnlPow);
                this.columnmPow = new DataColumn("mPow", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnmPow);
                this.columntPow = new DataColumn("tPow", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columntPow);
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_LenghtUnitsDataTable : DataTable
        {
            private DataColumn columnUnitSysID;

            public T_D_LenghtUnitsDataTable()
            {
                this.TableName = "T_D_LenghtUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_LenghtUnitsDataTable cln = ((T_D_LenghtUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_LenghtUnitsDataTable();
            }

            internal void InitVars()
            {
                this.columnUnitSysID = base.Columns["UnitSysID"];
            }

            private void InitClass()
            {
                this.columnUnitSysID = new DataColumn("UnitSysID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnUnitSysID);
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_MassUnitsDataTable : DataTable
        {
            public T_D_MassUnitsDataTable()
            {
                this.TableName = "T_D_MassUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_MassUnitsDataTable cln = ((T_D_MassUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_MassUnitsDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_ForceUnitsDataTable : DataTable
        {
            public T_D_ForceUnitsDataTable()
            {
                this.TableName = "T_D_ForceUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_ForceUnitsDataTable cln = ((T_D_ForceUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_ForceUnitsDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_PercentageUnitsDataTable : DataTable
        {
            public T_D_PercentageUnitsDataTable()
            {
                this.TableName = "T_D_PercentageUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_PercentageUnitsDataTable cln = ((T_D_PercentageUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_PercentageUnitsDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_TimeUnitsDataTable : DataTable
        {
            public T_D_TimeUnitsDataTable()
            {
                this.TableName = "T_D_TimeUnits";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_TimeUnitsDataTable cln = ((T_D_TimeUnitsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_TimeUnitsDataTable();
            }

            internal void InitVars()
            {
            }

            private void InitClass()
            {
            }
        }

        /// <summary>
        /// Represents the strongly named DataTable class.
        /// </summary>
        public partial class T_D_uTimesDataTable : DataTable
        {
            private DataColumn columnID;
            private DataColumn columnuTsymbol;
            private DataColumn columnuTMultiplier;

            public T_D_uTimesDataTable()
            {
                this.TableName = "T_D_uTimes";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public override DataTable Clone()
            {
                T_D_uTimesDataTable cln = ((T_D_uTimesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override DataTable CreateInstance()
            {
                return new T_D_uTimesDataTable();
            }

            internal void InitVars()
            {
                this.columnID = base.Columns["ID"];
                this.columnuTsymbol = base.Columns["uTsymbol"];
                this.columnuTMultiplier = base.Columns["uTMultiplier"];
            }

            private void InitClass()
            {
                this.columnID = new DataColumn("ID", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnuTsymbol = new DataColumn("uTsymbol", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnuTsymbol);
                this.columnuTMultiplier = new DataColumn("uTMultiplier", typeof(double), null, MappingType.Element);
                base.Columns.Add(this.columnuTMultiplier);
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnID }, true));
                this.columnID.AllowDBNull = false;
                this.columnID.Unique = true;
            }
        }
    }
}
