namespace MelnoNix {
    public partial class BuildingDBase : global::System.Data.DataSet {
        [global::System.Diagnostics.DebuggerNonUserCode()] 
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")] 
        protected BuildingDBase(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                base(info, context, false) {
            this._schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            if ((this.IsBinarySerialized(info, context) == true)) {
                this.InitVars(false);
                global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler1;
                this.Relations.CollectionChanged += schemaChangedHandler1;
                return;
            }
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            if ((this.DetermineSchemaSerializationMode(info, context) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
                if ((ds.Tables["FD"] != null)) {
                    base.Tables.Add(new FDDataTable(ds.Tables["FD"]));
                }
                if ((ds.Tables["LINE"] != null)) {
                    base.Tables.Add(new LINEDataTable(ds.Tables["LINE"]));
                }
                if ((ds.Tables["ARC"] != null)) {
                    base.Tables.Add(new ARCDataTable(ds.Tables["ARC"]));
                }
                if ((ds.Tables["PLINE"] != null)) {
                    base.Tables.Add(new PLINEDataTable(ds.Tables["PLINE"]));
                }
                if ((ds.Tables["DT"] != null)) {
                    base.Tables.Add(new DTDataTable(ds.Tables["DT"]));
                }
                if ((ds.Tables["COL"] != null)) {
                    base.Tables.Add(new COLDataTable(ds.Tables["COL"]));
                }
                if ((ds.Tables["BEAM"] != null)) {
                    base.Tables.Add(new BEAMDataTable(ds.Tables["BEAM"]));
                }
                if ((ds.Tables["WALL"] != null)) {
                    base.Tables.Add(new WALLDataTable(ds.Tables["WALL"]));
                }
                if ((ds.Tables["SLAB"] != null)) {
                    base.Tables.Add(new SLABDataTable(ds.Tables["SLAB"]));
                }
                if ((ds.Tables["Opens"] != null)) {
                    base.Tables.Add(new OpensDataTable(ds.Tables["Opens"]));
                }
                if ((ds.Tables["Steps"] != null)) {
                    base.Tables.Add(new StepsDataTable(ds.Tables["Steps"]));
                }
                if ((ds.Tables["ExtWall"] != null)) {
                    base.Tables.Add(new ExtWallDataTable(ds.Tables["ExtWall"]));
                }
                if ((ds.Tables["Excavation"] != null)) {
                    base.Tables.Add(new ExcavationDataTable(ds.Tables["Excavation"]));
                }
                if ((ds.Tables["PCC"] != null)) {
                    base.Tables.Add(new PCCDataTable(ds.Tables["PCC"]));
                }
                if ((ds.Tables["Footings"] != null)) {
                    base.Tables.Add(new FootingsDataTable(ds.Tables["Footings"]));
                }
                if ((ds.Tables["CAPS"] != null)) {
                    base.Tables.Add(new CAPSDataTable(ds.Tables["CAPS"]));
                }
                if ((ds.Tables["StairCase"] != null)) {
                    base.Tables.Add(new StairCaseDataTable(ds.Tables["StairCase"]));
                }
                if ((ds.Tables["ProjectInfo"] != null)) {
                    base.Tables.Add(new ProjectInfoDataTable(ds.Tables["ProjectInfo"]));
                }
                if ((ds.Tables["RoofSlope"] != null)) {
                    base.Tables.Add(new RoofSlopeDataTable(ds.Tables["RoofSlope"]));
                }
                if ((ds.Tables["RoofVally"] != null)) {
                    base.Tables.Add(new RoofVallyDataTable(ds.Tables["RoofVally"]));
                }
                if ((ds.Tables["IPC_BOQ"] != null)) {
                    base.Tables.Add(new IPC_BOQDataTable(ds.Tables["IPC_BOQ"]));
                }
                if ((ds.Tables["Units"] != null)) {
                    base.Tables.Add(new UnitsDataTable(ds.Tables["Units"]));
                }
                if ((ds.Tables["IPC_Heads"] != null)) {
                    base.Tables.Add(new IPC_HeadsDataTable(ds.Tables["IPC_Heads"]));
                }
                if ((ds.Tables["IPC_Nr"] != null)) {
                    base.Tables.Add(new IPC_NrDataTable(ds.Tables["IPC_Nr"]));
                }
                if ((ds.Tables["AreaExcavation"] != null)) {
                    base.Tables.Add(new AreaExcavationDataTable(ds.Tables["AreaExcavation"]));
                }
                if ((ds.Tables["BillingData"] != null)) {
                    base.Tables.Add(new BillingDataDataTable(ds.Tables["BillingData"]));
                }
                if ((ds.Tables["DayBook"] != null)) {
                    base.Tables.Add(new DayBookDataTable(ds.Tables["DayBook"]));
                }
                if ((ds.Tables["Ramp"] != null)) {
                    base.Tables.Add(new RampDataTable(ds.Tables["Ramp"]));
                }
                if ((ds.Tables["Diaphragm"] != null)) {
                    base.Tables.Add(new DiaphragmDataTable(ds.Tables["Diaphragm"]));
                }
                if ((ds.Tables["Piles"] != null)) {
                    base.Tables.Add(new PilesDataTable(ds.Tables["Piles"]));
                }
                if ((ds.Tables["DiaphramOpen"] != null)) {
                    base.Tables.Add(new DiaphramOpenDataTable(ds.Tables["DiaphramOpen"]));
                }
                if ((ds.Tables["Special"] != null)) {
                    base.Tables.Add(new SpecialDataTable(ds.Tables["Special"]));
                }
                if ((ds.Tables["SplStairCase"] != null)) {
                    base.Tables.Add(new SplStairCaseDataTable(ds.Tables["SplStairCase"]));
                }
                if ((ds.Tables["RfLines"] != null)) {
                    base.Tables.Add(new RfLinesDataTable(ds.Tables["RfLines"]));
                }
                if ((ds.Tables["Cpwd"] != null)) {
                    base.Tables.Add(new CpwdDataTable(ds.Tables["Cpwd"]));
                }
                if ((ds.Tables["SContractor"] != null)) {
                    base.Tables.Add(new SContractorDataTable(ds.Tables["SContractor"]));
                }
                if ((ds.Tables["Billing"] != null)) {
                    base.Tables.Add(new BillingDataTable(ds.Tables["Billing"]));
                }
                if ((ds.Tables["Temp"] != null)) {
                    base.Tables.Add(new TempDataTable(ds.Tables["Temp"]));
                }
                if ((ds.Tables["Opening"] != null)) {
                    base.Tables.Add(new OpeningDataTable(ds.Tables["Opening"]));
                }
                if ((ds.Tables["Railng"] != null)) {
                    base.Tables.Add(new RailngDataTable(ds.Tables["Railng"]));
                }
                if ((ds.Tables["Points"] != null)) {
                    base.Tables.Add(new PointsDataTable(ds.Tables["Points"]));
                }
                if ((ds.Tables["PWall"] != null)) {
                    base.Tables.Add(new PWallDataTable(ds.Tables["PWall"]));
                }
                if ((ds.Tables["SlabPits"] != null)) {
                    base.Tables.Add(new SlabPitsDataTable(ds.Tables["SlabPits"]));
                }
                if ((ds.Tables["Bars"] != null)) {
                    base.Tables.Add(new BarsDataTable(ds.Tables["Bars"]));
                }
                if ((ds.Tables["ColBarTypes"] != null)) {
                    base.Tables.Add(new ColBarTypesDataTable(ds.Tables["ColBarTypes"]));
                }
                if ((ds.Tables["ColBarPositions"] != null)) {
                    base.Tables.Add(new ColBarPositionsDataTable(ds.Tables["ColBarPositions"]));
                }
                if ((ds.Tables["Ties"] != null)) {
                    base.Tables.Add(new TiesDataTable(ds.Tables["Ties"]));
                }
                if ((ds.Tables["TieHookType"] != null)) {
                    base.Tables.Add(new TieHookTypeDataTable(ds.Tables["TieHookType"]));
                }
                if ((ds.Tables["TieType"] != null)) {
                    base.Tables.Add(new TieTypeDataTable(ds.Tables["TieType"]));
                }
                if ((ds.Tables["BeamBars"] != null)) {
                    base.Tables.Add(new BeamBarsDataTable(ds.Tables["BeamBars"]));
                }
                if ((ds.Tables["BeamTies"] != null)) {
                    base.Tables.Add(new BeamTiesDataTable(ds.Tables["BeamTies"]));
                }
                if ((ds.Tables["FTBars"] != null)) {
                    base.Tables.Add(new FTBarsDataTable(ds.Tables["FTBars"]));
                }
                if ((ds.Tables["FTTies"] != null)) {
                    base.Tables.Add(new FTTiesDataTable(ds.Tables["FTTies"]));
                }
                if ((ds.Tables["SlabBars"] != null)) {
                    base.Tables.Add(new SlabBarsDataTable(ds.Tables["SlabBars"]));
                }
                if ((ds.Tables["BarSched"] != null)) {
                    base.Tables.Add(new BarSchedDataTable(ds.Tables["BarSched"]));
                }
                if ((ds.Tables["SlabPitBars"] != null)) {
                    base.Tables.Add(new SlabPitBarsDataTable(ds.Tables["SlabPitBars"]));
                }
                if ((ds.Tables["Nodes"] != null)) {
                    base.Tables.Add(new NodesDataTable(ds.Tables["Nodes"]));
                }
                if ((ds.Tables["ColumnMember"] != null)) {
                    base.Tables.Add(new ColumnMemberDataTable(ds.Tables["ColumnMember"]));
                }
                if ((ds.Tables["BeamMember"] != null)) {
                    base.Tables.Add(new BeamMemberDataTable(ds.Tables["BeamMember"]));
                }
                if ((ds.Tables["DesignSpacing"] != null)) {
                    base.Tables.Add(new DesignSpacingDataTable(ds.Tables["DesignSpacing"]));
                }
                if ((ds.Tables["FinalDetailingL"] != null)) {
                    base.Tables.Add(new FinalDetailingLDataTable(ds.Tables["FinalDetailingL"]));
                }
                if ((ds.Tables["FinalDetailingR"] != null)) {
                    base.Tables.Add(new FinalDetailingRDataTable(ds.Tables["FinalDetailingR"]));
                }
                if ((ds.Tables["FinalDetailingB"] != null)) {
                    base.Tables.Add(new FinalDetailingBDataTable(ds.Tables["FinalDetailingB"]));
                }
                if ((ds.Tables["FinalDetailingF"] != null)) {
                    base.Tables.Add(new FinalDetailingFDataTable(ds.Tables["FinalDetailingF"]));
                }
                if ((ds.Tables["BarMark"] != null)) {
                    base.Tables.Add(new BarMarkDataTable(ds.Tables["BarMark"]));
                }
                if ((ds.Tables["RebarShapes"] != null)) {
                    base.Tables.Add(new RebarShapesDataTable(ds.Tables["RebarShapes"]));
                }
                if ((ds.Tables["Lugs"] != null)) {
                    base.Tables.Add(new LugsDataTable(ds.Tables["Lugs"]));
                }
                if ((ds.Tables["COLDesignForces"] != null)) {
                    base.Tables.Add(new COLDesignForcesDataTable(ds.Tables["COLDesignForces"]));
                }
                if ((ds.Tables["COLSectionRFDetails"] != null)) {
                    base.Tables.Add(new COLSectionRFDetailsDataTable(ds.Tables["COLSectionRFDetails"]));
                }
                if ((ds.Tables["BeamShearDesignResults"] != null)) {
                    base.Tables.Add(new BeamShearDesignResultsDataTable(ds.Tables["BeamShearDesignResults"]));
                }
                if ((ds.Tables["BeamFinalDetailing"] != null)) {
                    base.Tables.Add(new BeamFinalDetailingDataTable(ds.Tables["BeamFinalDetailing"]));
                }
                if ((ds.Tables["FootingMemberForces"] != null)) {
                    base.Tables.Add(new FootingMemberForcesDataTable(ds.Tables["FootingMemberForces"]));
                }
                if ((ds.Tables["FootingDesign"] != null)) {
                    base.Tables.Add(new FootingDesignDataTable(ds.Tables["FootingDesign"]));
                }
                if ((ds.Tables["FootingDetailing"] != null)) {
                    base.Tables.Add(new FootingDetailingDataTable(ds.Tables["FootingDetailing"]));
                }
                if ((ds.Tables["FootingMember"] != null)) {
                    base.Tables.Add(new FootingMemberDataTable(ds.Tables["FootingMember"]));
                }
                if ((ds.Tables["Node"] != null)) {
                    base.Tables.Add(new NodeDataTable(ds.Tables["Node"]));
                }
                if ((ds.Tables["Line3D"] != null)) {
                    base.Tables.Add(new Line3DDataTable(ds.Tables["Line3D"]));
                }
                if ((ds.Tables["StairCaseSLAB"] != null)) {
                    base.Tables.Add(new StairCaseSLABDataTable(ds.Tables["StairCaseSLAB"]));
                }
                if ((ds.Tables["ClmWrostLoadCases"] != null)) {
                    base.Tables.Add(new ClmWrostLoadCasesDataTable(ds.Tables["ClmWrostLoadCases"]));
                }
                if ((ds.Tables["BmWrostLoadCases"] != null)) {
                    base.Tables.Add(new BmWrostLoadCasesDataTable(ds.Tables["BmWrostLoadCases"]));
                }
                if ((ds.Tables["DL"] != null)) {
                    base.Tables.Add(new DLDataTable(ds.Tables["DL"]));
                }
                if ((ds.Tables["LL"] != null)) {
                    base.Tables.Add(new LLDataTable(ds.Tables["LL"]));
                }
                if ((ds.Tables["WL"] != null)) {
                    base.Tables.Add(new WLDataTable(ds.Tables["WL"]));
                }
                if ((ds.Tables["EQ"] != null)) {
                    base.Tables.Add(new EQDataTable(ds.Tables["EQ"]));
                }
                if ((ds.Tables["ClmAECDesign"] != null)) {
                    base.Tables.Add(new ClmAECDesignDataTable(ds.Tables["ClmAECDesign"]));
                }
                if ((ds.Tables["BeamDeflection"] != null)) {
                    base.Tables.Add(new BeamDeflectionDataTable(ds.Tables["BeamDeflection"]));
                }
                if ((ds.Tables["BmAECDesign"] != null)) {
                    base.Tables.Add(new BmAECDesignDataTable(ds.Tables["BmAECDesign"]));
                }
                if ((ds.Tables["BmAECDesignFinal"] != null)) {
                    base.Tables.Add(new BmAECDesignFinalDataTable(ds.Tables["BmAECDesignFinal"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                this.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
            }
            this.GetSerializationData(info, context);
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            this.Tables.CollectionChanged += schemaChangedHandler;
            this.Relations.CollectionChanged += schemaChangedHandler;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public FDDataTable FD {
            get {
                return this.tableFD;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public LINEDataTable LINE {
            get {
                return this.tableLINE;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public ARCDataTable ARC {
            get {
                return this.tableARC;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public PLINEDataTable PLINE {
            get {
                return this.tablePLINE;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public DTDataTable DT {
            get {
                return this.tableDT;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public COLDataTable COL {
            get {
                return this.tableCOL;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public BEAMDataTable BEAM {
            get {
                return this.tableBEAM;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public WALLDataTable WALL {
            get {
                return this.tableWALL;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public SLABDataTable SLAB {
            get {
                return this.tableSLAB;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public OpensDataTable Opens {
            get {
                return this.tableOpens;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public StepsDataTable Steps {
            get {
                return this.tableSteps;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public ExtWallDataTable ExtWall {
            get {
                return this.tableExtWall;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public ExcavationDataTable Excavation {
            get {
                return this.tableExcavation;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public PCCDataTable PCC {
            get {
                return this.tablePCC;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public FootingsDataTable Footings {
            get {
                return this.tableFootings;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public CAPSDataTable CAPS {
            get {
                return this.tableCAPS;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public StairCaseDataTable StairCase {
            get {
                return this.tableStairCase;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public ProjectInfoDataTable ProjectInfo {
            get {
                return this.tableProjectInfo;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public RoofSlopeDataTable RoofSlope {
            get {
                return this.tableRoofSlope;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        [global::System.ComponentModel.Browsable(false)]
        public RoofVallyDataTable RoofVally {
            get {
                return this.tableRoofVally;
            }
        }
    }
}
