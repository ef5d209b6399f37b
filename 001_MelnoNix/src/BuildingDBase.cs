/*
 * Builds the complete schema of a typed DataSet when InitClass runs. It names the set, sets its
 * XML prefix, and turns on constraint checking and full-schema serialization. It then creates each
 * typed table, keeps it in its own field and adds it to Tables. Next come the relations between
 * those tables, in two groups: the first pairs each DataRelation with a same-named
 * ForeignKeyConstraint on the child table, whose rules are then set by looking it up by name, and
 * all but one cascade deletes and key changes; the second group are plain relations used only to
 * move between rows. All relation objects are built first and joined to Relations at the end, and
 * every step needs the tables already in Tables.
 */
using System.Data;
using System.Xml.Schema;
namespace MelnoNix {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class BuildingDBase : DataSet {
        /// <summary>
        /// DebuggerNonUserCode marks InitClass as non-user code, so a debugger told to skip such
        /// code steps over it; GeneratedCode only labels the method for tools and has no effect
        /// when it runs.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        private void InitClass() {
                        // DataSetName is written as the root element of the XML this set produces
                        // and names the set in the schema it writes, so together with Namespace it
                        // identifies saved data as belonging to this set.
                        this.DataSetName = "BuildingDBase";
            // An empty Prefix means elements in this set's namespace are written with no prefix,
            // using it as the default namespace.
            this.Prefix = "";
            // This XML namespace is stamped on the schema and the data written by WriteXml.
            // ReadXml matches elements against it, so changing it, including its letter case,
            // stops previously saved files from loading into these tables. It is a string and is
            // independent of the C# namespace spelled "MelnoNix".
            this.Namespace = "MelnoNix";
            // With enforcement on, every row added or changed is checked at once against the
            // unique and foreign key constraints added below. A COL row whose PID has no PLINE row
            // with that ID is refused, while a child whose key column is null passes unchecked.
            // Code that loads children before parents must load parents first, or set
            // EnforceConstraints to false for the load; setting it back to true rechecks every row
            // and throws if any still fail.
            this.EnforceConstraints = true;
            // IncludeSchema makes serialization of the DataSet object carry its complete schema
            // along with the data, so a receiver rebuilds tables, relations and constraints from
            // the stream rather than relying on a matching schema of its own.
            this.SchemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            // Each table object is kept in its own field before being added, so the relation code
            // below can use typed column properties such as tablePLINE.IDColumn directly; the
            // field and the entry in Tables are the same object. All tables must be in Tables
            // first, because a foreign key constraint can only join tables of the same DataSet and
            // Relations.Add refuses tables from outside the set.
            this.tableFD = new FDDataTable();
            // Tables.Add appends each table after the previous ones, so the order of these lines
            // is the order of Tables and of any lookup by index; it throws if a table of the same
            // name is already in the collection.
            base.Tables.Add(this.tableFD);
            // LINE is the parent of RoofSlope, Ramp and Opening through constrained relations
            // below, and of StairCase and the four SlabPits links through unconstrained ones, so
            // deleting a LINE row cascades only into the first three. It is also the child side of
            // BEAM_LINE.
            this.tableLINE = new LINEDataTable();
            base.Tables.Add(this.tableLINE);
            // ARC rows are parents of Ramp, Special and Opening with cascading constraints, and of
            // StairCase with a navigation-only relation. Removing an ARC row deletes the Ramp,
            // Special and Opening rows whose A, Arc or AId value matches its ID.
            this.tableARC = new ARCDataTable();
            base.Tables.Add(this.tableARC);
            // PLINE is the parent with the most cascading children here. Example: deleting the
            // PLINE row with ID 5 deletes every COL, SLAB, Excavation, PCC, Footings, CAPS,
            // RoofVally, Piles, Railng, PWall and StairCaseSLAB row whose PID or PId is 5, plus
            // Diaphragm rows with Path 5, DiaphramOpen rows with Sec 5 and Special rows with PL 5.
            // The removed Footings, RoofVally and Diaphragm rows then cascade on into FTBars,
            // FTTies, RoofSlope and DiaphramOpen.
            this.tablePLINE = new PLINEDataTable();
            base.Tables.Add(this.tablePLINE);
            // DT is created and registered, but no relation or constraint in this method touches
            // it, so its rows are neither checked against nor cascaded from any other table.
            this.tableDT = new DTDataTable();
            base.Tables.Add(this.tableDT);
            // COL rows depend on both PLINE and FD through cascading constraints. Their own child
            // tables (Bars, Ties, ColumnMember, COLDesignForces, COLSectionRFDetails and
            // FootingMember) are linked only by plain relations, so a COL row removed by a cascade
            // leaves those child rows in place with no parent to navigate to.
            this.tableCOL = new COLDataTable();
            base.Tables.Add(this.tableCOL);
            // BEAM is a cascading child of FD only. Its links to BeamTies, LINE, BeamBars,
            // BeamMember, BeamFinalDetailing and BmAECDesignFinal are navigation-only, so an FD
            // delete stops at the BEAM rows.
            this.tableBEAM = new BEAMDataTable();
            base.Tables.Add(this.tableBEAM);
            // WALL sits between FD and Opens, and both links cascade: deleting an FD row removes
            // its WALL rows and, through them, the Opens rows whose WID matches those walls.
            this.tableWALL = new WALLDataTable();
            base.Tables.Add(this.tableWALL);
            // SLAB has two cascading parents, PLINE through PID and FD through FID. Its two
            // navigation-only children, SlabPits and SlabBars, stay behind when a SLAB row is
            // deleted.
            this.tableSLAB = new SLABDataTable();
            base.Tables.Add(this.tableSLAB);
            // Opens has three cascading parents: FD by FID, ExtWall by EWID and WALL by WID. A row
            // goes when any one of them is deleted, and a null in EWID or WID is not checked, so
            // an opening can belong to a wall, an external wall or neither. Example: a row with
            // FID 1, WID 3 and EWID null is untouched by changes to ExtWall rows, gets WID 8 when
            // WALL 3's ID becomes 8, and is deleted when WALL 3 or FD 1 is deleted.
            this.tableOpens = new OpensDataTable();
            base.Tables.Add(this.tableOpens);
            // Steps is tied only to FD, by a cascading constraint on its FID column.
            this.tableSteps = new StepsDataTable();
            base.Tables.Add(this.tableSteps);
            // ExtWall is a cascading child of FD and a cascading parent of Opens, so an FD delete
            // can reach the same Opens row directly, through WALL and through ExtWall.
            this.tableExtWall = new ExtWallDataTable();
            base.Tables.Add(this.tableExtWall);
            // Excavation and PCC below are each cascading children of PLINE through their PID
            // columns and have no children of their own here.
            this.tableExcavation = new ExcavationDataTable();
            base.Tables.Add(this.tableExcavation);
            this.tablePCC = new PCCDataTable();
            base.Tables.Add(this.tablePCC);
            // Footings is a cascading child of PLINE and a cascading parent of FTBars and FTTies,
            // giving a two-level chain from PLINE down to footing bars. Its link to
            // FootingDetailing is navigation-only and uses FootingDetailing's ID column as the
            // child side.
            this.tableFootings = new FootingsDataTable();
            base.Tables.Add(this.tableFootings);
            // CAPS has two cascading parents, FD through FID and PLINE through PID, and is removed
            // when either is deleted.
            this.tableCAPS = new CAPSDataTable();
            base.Tables.Add(this.tableCAPS);
            // StairCase is checked only against FD. Its links to LINE by LID, to ARC by AID and
            // from StairCaseSLAB by its own ID are plain relations that neither check values nor
            // cascade.
            this.tableStairCase = new StairCaseDataTable();
            base.Tables.Add(this.tableStairCase);
            // ProjectInfo, like DT, has no relation or constraint in this method.
            this.tableProjectInfo = new ProjectInfoDataTable();
            base.Tables.Add(this.tableProjectInfo);
            // RoofSlope has two cascading parents: LINE through LID, and RoofVally through
            // RoofSlope's own ID column. Every non-null RoofSlope ID must therefore equal an
            // existing RoofVally ID.
            this.tableRoofSlope = new RoofSlopeDataTable();
            base.Tables.Add(this.tableRoofSlope);
            // RoofVally is a cascading child of PLINE and the parent of RoofSlope, so deleting a
            // PLINE row can remove RoofSlope rows two steps away.
            this.tableRoofVally = new RoofVallyDataTable();
            base.Tables.Add(this.tableRoofVally);
            // IPC_BOQ, Units, IPC_Heads, IPC_Nr, AreaExcavation, BillingData and DayBook, created
            // in the lines from here, take part in no relation or constraint in this method.
            this.tableIPC_BOQ = new IPC_BOQDataTable();
            base.Tables.Add(this.tableIPC_BOQ);
            this.tableUnits = new UnitsDataTable();
            base.Tables.Add(this.tableUnits);
            this.tableIPC_Heads = new IPC_HeadsDataTable();
            base.Tables.Add(this.tableIPC_Heads);
            this.tableIPC_Nr = new IPC_NrDataTable();
            base.Tables.Add(this.tableIPC_Nr);
            this.tableAreaExcavation = new AreaExcavationDataTable();
            base.Tables.Add(this.tableAreaExcavation);
            this.tableBillingData = new BillingDataDataTable();
            base.Tables.Add(this.tableBillingData);
            this.tableDayBook = new DayBookDataTable();
            base.Tables.Add(this.tableDayBook);
            // Ramp has three cascading parents: FD by FID, ARC by A and LINE by L. A null A or L
            // value is not checked, so a ramp need only match the parents whose column it fills.
            this.tableRamp = new RampDataTable();
            base.Tables.Add(this.tableRamp);
            // Diaphragm links to PLINE through its Path column rather than a PID column, and
            // passes deletes and ID changes on to DiaphramOpen through DID.
            this.tableDiaphragm = new DiaphragmDataTable();
            base.Tables.Add(this.tableDiaphragm);
            // Piles is a cascading child of PLINE through PID.
            this.tablePiles = new PilesDataTable();
            base.Tables.Add(this.tablePiles);
            // DiaphramOpen has two cascading parents, Diaphragm through DID and PLINE through Sec,
            // so a PLINE delete can reach it directly and again through Diaphragm.
            this.tableDiaphramOpen = new DiaphramOpenDataTable();
            base.Tables.Add(this.tableDiaphramOpen);
            // Special has four parents with constraints. SplStairCase by Spl, PLINE by PL and ARC
            // by Arc all cascade, while FD by FID uses Rule.None. FD is thus the one parent whose
            // delete is refused, rather than passed on, while Special rows still refer to it.
            this.tableSpecial = new SpecialDataTable();
            base.Tables.Add(this.tableSpecial);
            // SplStairCase's only link here is as parent of Special, through its SID column rather
            // than an ID column.
            this.tableSplStairCase = new SplStairCaseDataTable();
            base.Tables.Add(this.tableSplStairCase);
            // RfLines and Cpwd below have no relation or constraint in this method.
            this.tableRfLines = new RfLinesDataTable();
            base.Tables.Add(this.tableRfLines);
            this.tableCpwd = new CpwdDataTable();
            base.Tables.Add(this.tableCpwd);
            // SContractor's only link here is as the parent of Billing.
            this.tableSContractor = new SContractorDataTable();
            base.Tables.Add(this.tableSContractor);
            // Billing's only link here is its HandledBy column, checked against SContractor's SID.
            this.tableBilling = new BillingDataTable();
            base.Tables.Add(this.tableBilling);
            // Temp has no relation or constraint in this method.
            this.tableTemp = new TempDataTable();
            base.Tables.Add(this.tableTemp);
            // Opening has two cascading parents, LINE through LId and ARC through AId.
            this.tableOpening = new OpeningDataTable();
            base.Tables.Add(this.tableOpening);
            // Railng and PWall below are each cascading children of PLINE through a PId column.
            this.tableRailng = new RailngDataTable();
            base.Tables.Add(this.tableRailng);
            // Points has no relation or constraint in this method.
            this.tablePoints = new PointsDataTable();
            base.Tables.Add(this.tablePoints);
            this.tablePWall = new PWallDataTable();
            base.Tables.Add(this.tablePWall);
            // SlabPits is only navigation-linked: to FD by FID, to SLAB by SID, and to LINE
            // through four columns, V1, V2, H1 and H2. It is also the parent, by SPID, of
            // SlabPitBars, DesignSpacing and all four FinalDetailing tables. None of these links
            // check values or cascade, so a SlabPits row can outlive its SLAB row.
            this.tableSlabPits = new SlabPitsDataTable();
            base.Tables.Add(this.tableSlabPits);
            // Bars is linked without constraints to COL by CID, to ColBarTypes by Ty and to
            // ColBarPositions by Pos.
            this.tableBars = new BarsDataTable();
            base.Tables.Add(this.tableBars);
            // ColBarTypes and ColBarPositions both expose a CTID column that serves as the parent
            // side for Bars and for FTBars, so the same type or position row can be reached from
            // column bars and footing bars.
            this.tableColBarTypes = new ColBarTypesDataTable();
            base.Tables.Add(this.tableColBarTypes);
            this.tableColBarPositions = new ColBarPositionsDataTable();
            base.Tables.Add(this.tableColBarPositions);
            // Ties is linked without constraints to COL by CID, to TieType by Ty and to
            // TieHookType by Hty.
            this.tableTies = new TiesDataTable();
            base.Tables.Add(this.tableTies);
            // TieHookType and TieType are shared lookup tables: each is the parent, through CTID,
            // of both Ties and BeamTies.
            this.tableTieHookType = new TieHookTypeDataTable();
            base.Tables.Add(this.tableTieHookType);
            this.tableTieType = new TieTypeDataTable();
            base.Tables.Add(this.tableTieType);
            // BeamBars refers to BEAM through its BmID column; BeamTies below refers to BEAM
            // through BID and to the two tie lookup tables.
            this.tableBeamBars = new BeamBarsDataTable();
            base.Tables.Add(this.tableBeamBars);
            this.tableBeamTies = new BeamTiesDataTable();
            base.Tables.Add(this.tableBeamTies);
            // FTBars and FTTies are the only bar tables here with a cascading constraint, to
            // Footings through FTID. FTBars also navigates to ColBarPositions and ColBarTypes
            // without checks.
            this.tableFTBars = new FTBarsDataTable();
            base.Tables.Add(this.tableFTBars);
            this.tableFTTies = new FTTiesDataTable();
            base.Tables.Add(this.tableFTTies);
            // SlabBars refers to SLAB through SID with a plain relation.
            this.tableSlabBars = new SlabBarsDataTable();
            base.Tables.Add(this.tableSlabBars);
            // BarSched has no relation or constraint in this method.
            this.tableBarSched = new BarSchedDataTable();
            base.Tables.Add(this.tableBarSched);
            // SlabPitBars refers to SlabPits through a matching SPID column.
            this.tableSlabPitBars = new SlabPitBarsDataTable();
            base.Tables.Add(this.tableSlabPitBars);
            // Nodes is matched by NID and is the parent of both ends of each member: ColumnMember
            // and BeamMember each have an SNID and an ENID column pointing at it. Nodes also
            // navigates to PLINE through PLineID.
            this.tableNodes = new NodesDataTable();
            base.Tables.Add(this.tableNodes);
            // ColumnMember is reached from COL by CID and from Nodes twice. It is itself the
            // parent, by CMID, of COLDesignForces, COLSectionRFDetails, ClmWrostLoadCases and
            // ClmAECDesign.
            this.tableColumnMember = new ColumnMemberDataTable();
            base.Tables.Add(this.tableColumnMember);
            // BeamMember also uses a column named CMID as its parent key. It feeds
            // BeamShearDesignResults, BeamFinalDetailing, BmAECDesign and BmAECDesignFinal through
            // their BMID columns, and BmWrostLoadCases and BeamDeflection through MID.
            this.tableBeamMember = new BeamMemberDataTable();
            base.Tables.Add(this.tableBeamMember);
            // DesignSpacing is linked to SlabPits by SPID and to FD by FID, without constraints.
            this.tableDesignSpacing = new DesignSpacingDataTable();
            base.Tables.Add(this.tableDesignSpacing);
            // FinalDetailingL, R, B and F each refer to SlabPits by SPID and to FD by FID.
            this.tableFinalDetailingL = new FinalDetailingLDataTable();
            base.Tables.Add(this.tableFinalDetailingL);
            this.tableFinalDetailingR = new FinalDetailingRDataTable();
            base.Tables.Add(this.tableFinalDetailingR);
            this.tableFinalDetailingB = new FinalDetailingBDataTable();
            base.Tables.Add(this.tableFinalDetailingB);
            this.tableFinalDetailingF = new FinalDetailingFDataTable();
            base.Tables.Add(this.tableFinalDetailingF);
            // BarMark's ID column is the child side of all four FinalDetailing relations.
            this.tableBarMark = new BarMarkDataTable();
            base.Tables.Add(this.tableBarMark);
            // RebarShapes leads to Lugs through RebarShapes.BSID and Lugs.ID; no other relation
            // here touches either table.
            this.tableRebarShapes = new RebarShapesDataTable();
            base.Tables.Add(this.tableRebarShapes);
            this.tableLugs = new LugsDataTable();
            base.Tables.Add(this.tableLugs);
            // COLDesignForces and COLSectionRFDetails below each have three parents by plain
            // relation: ColumnMember by CMID, FD by FID and COL by CID.
            this.tableCOLDesignForces = new COLDesignForcesDataTable();
            base.Tables.Add(this.tableCOLDesignForces);
            this.tableCOLSectionRFDetails = new COLSectionRFDetailsDataTable();
            base.Tables.Add(this.tableCOLSectionRFDetails);
            // BeamShearDesignResults refers only to BeamMember, through BMID.
            this.tableBeamShearDesignResults = new BeamShearDesignResultsDataTable();
            base.Tables.Add(this.tableBeamShearDesignResults);
            // BeamFinalDetailing has three parents by plain relation: BeamMember by BMID, FD by
            // FID and BEAM by BID.
            this.tableBeamFinalDetailing = new BeamFinalDetailingDataTable();
            base.Tables.Add(this.tableBeamFinalDetailing);
            // FootingMemberForces, FootingDesign and FootingDetailing all refer to FootingMember
            // through a MID column; FootingDetailing also refers to Footings through its ID
            // column.
            this.tableFootingMemberForces = new FootingMemberForcesDataTable();
            base.Tables.Add(this.tableFootingMemberForces);
            this.tableFootingDesign = new FootingDesignDataTable();
            base.Tables.Add(this.tableFootingDesign);
            this.tableFootingDetailing = new FootingDetailingDataTable();
            base.Tables.Add(this.tableFootingDetailing);
            // FootingMember's CID column refers to COL's ID, even though the relation that says so
            // is named Footings_FootingMember.
            this.tableFootingMember = new FootingMemberDataTable();
            base.Tables.Add(this.tableFootingMember);
            // Node is a separate table from the Nodes table created above. Only Nodes takes part
            // in the relations here, so code navigating to member ends must use Nodes.
            this.tableNode = new NodeDataTable();
            base.Tables.Add(this.tableNode);
            // Line3D has no relation or constraint in this method.
            this.tableLine3D = new Line3DDataTable();
            base.Tables.Add(this.tableLine3D);
            // StairCaseSLAB is a cascading child of PLINE by PID. By plain relation it is also a
            // child of FD by FID and the parent of StairCase through StairCase's own ID column.
            this.tableStairCaseSLAB = new StairCaseSLABDataTable();
            base.Tables.Add(this.tableStairCaseSLAB);
            // ClmWrostLoadCases and BmWrostLoadCases refer to ColumnMember and BeamMember
            // respectively through a MID column.
            this.tableClmWrostLoadCases = new ClmWrostLoadCasesDataTable();
            base.Tables.Add(this.tableClmWrostLoadCases);
            this.tableBmWrostLoadCases = new BmWrostLoadCasesDataTable();
            base.Tables.Add(this.tableBmWrostLoadCases);
            // DL, LL, WL and EQ, created from here, have no relation or constraint in this method.
            this.tableDL = new DLDataTable();
            base.Tables.Add(this.tableDL);
            this.tableLL = new LLDataTable();
            base.Tables.Add(this.tableLL);
            this.tableWL = new WLDataTable();
            base.Tables.Add(this.tableWL);
            this.tableEQ = new EQDataTable();
            base.Tables.Add(this.tableEQ);
            // ClmAECDesign refers to ColumnMember by CMID and to FD by FID; BeamDeflection and
            // BmAECDesign below refer to BeamMember.
            this.tableClmAECDesign = new ClmAECDesignDataTable();
            base.Tables.Add(this.tableClmAECDesign);
            this.tableBeamDeflection = new BeamDeflectionDataTable();
            base.Tables.Add(this.tableBeamDeflection);
            this.tableBmAECDesign = new BmAECDesignDataTable();
            base.Tables.Add(this.tableBmAECDesign);
            // BmAECDesignFinal, the last table, has three parents by plain relation: BeamMember by
            // BMID, FD by FID and BEAM by BID.
            this.tableBmAECDesignFinal = new BmAECDesignFinalDataTable();
            base.Tables.Add(this.tableBmAECDesignFinal);
            // The fourth argument, false, stops the DataRelation from making its own unique and
            // foreign key constraints. The constraint that enforces this link is added separately
            // in the next statement, under the same name, so its rules can be set. The constructor
            // still throws if a parent and child column differ in data type, so changing the type
            // of an ID column on one side alone breaks InitClass.
            this.relationFK_PLINE_COL = new DataRelation("FK_PLINE_COL", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableCOL.PIDColumn}, false);
            // Adding the constraint to COL's Constraints also puts a unique constraint on PLINE's
            // ID column if none exists, so two PLINE rows can never share an ID. The three
            // settings that follow find the constraint by its name string, which must match the
            // one given here; otherwise the lookup yields null and the property set throws.
            // AcceptRejectRule.None keeps AcceptChanges and RejectChanges on a PLINE row from
            // being repeated on its COL rows, and Cascade on delete and update carries removals
            // and key changes to the children.
            this.tableCOL.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_COL", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableCOL.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_PLINE_COL"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_PLINE_COL"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_PLINE_COL"])).UpdateRule = Rule.Cascade;
            // COL now gets a second cascading parent. Example: a COL row with PID 4 and FID 2 is
            // deleted if either PLINE 4 or FD 2 is deleted, and changing FD 2's ID to 7 rewrites
            // that row's FID to 7 while PID stays 4.
            this.relationFK_FD_COL = new DataRelation("FK_FD_COL", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableCOL.FIDColumn}, false);
            // Constraint names only need to be unique within one table's Constraints. Each child
            // table here therefore holds one differently named constraint per parent, and the
            // lookups that follow pick out the right one by name.
            this.tableCOL.Constraints.Add(new ForeignKeyConstraint("FK_FD_COL", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableCOL.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_FD_COL"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_FD_COL"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableCOL.Constraints["FK_FD_COL"])).UpdateRule = Rule.Cascade;
            // This is BEAM's only constrained link. Deleting an FD row removes its BEAM rows but
            // nothing further, since no cascading constraint leaves BEAM.
            this.relationFK_FD_BEAM = new DataRelation("FK_FD_BEAM", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableBEAM.FIDColumn}, false);
            this.tableBEAM.Constraints.Add(new ForeignKeyConstraint("FK_FD_BEAM", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableBEAM.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableBEAM.Constraints["FK_FD_BEAM"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableBEAM.Constraints["FK_FD_BEAM"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableBEAM.Constraints["FK_FD_BEAM"])).UpdateRule = Rule.Cascade;
            this.relationFK_FD_WALL = new DataRelation("FK_FD_WALL", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableWALL.FIDColumn}, false);
            this.tableWALL.Constraints.Add(new ForeignKeyConstraint("FK_FD_WALL", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableWALL.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableWALL.Constraints["FK_FD_WALL"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableWALL.Constraints["FK_FD_WALL"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableWALL.Constraints["FK_FD_WALL"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_SLAB = new DataRelation("FK_PLINE_SLAB", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableSLAB.PIDColumn}, false);
            this.tableSLAB.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_SLAB", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableSLAB.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_PLINE_SLAB"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_PLINE_SLAB"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_PLINE_SLAB"])).UpdateRule = Rule.Cascade;
            this.relationFK_FD_SLAB = new DataRelation("FK_FD_SLAB", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableSLAB.FIDColumn}, false);
            this.tableSLAB.Constraints.Add(new ForeignKeyConstraint("FK_FD_SLAB", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableSLAB.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_FD_SLAB"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_FD_SLAB"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSLAB.Constraints["FK_FD_SLAB"])).UpdateRule = Rule.Cascade;
            // FD_Opens, ExtWall_Opens and WALL_Opens give Opens three independent constraints.
            // Each is checked on its own, so an Opens row must satisfy every one whose child
            // column is not null.
            this.relationFK_FD_Opens = new DataRelation("FK_FD_Opens", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableOpens.FIDColumn}, false);
            this.tableOpens.Constraints.Add(new ForeignKeyConstraint("FK_FD_Opens", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableOpens.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_FD_Opens"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_FD_Opens"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_FD_Opens"])).UpdateRule = Rule.Cascade;
            this.relationFK_ExtWall_Opens = new DataRelation("FK_ExtWall_Opens", new DataColumn[] {
                        this.tableExtWall.IDColumn}, new DataColumn[] {
                        this.tableOpens.EWIDColumn}, false);
            this.tableOpens.Constraints.Add(new ForeignKeyConstraint("FK_ExtWall_Opens", new DataColumn[] {
                                this.tableExtWall.IDColumn}, new DataColumn[] {
                                this.tableOpens.EWIDColumn}));
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_ExtWall_Opens"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_ExtWall_Opens"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_ExtWall_Opens"])).UpdateRule = Rule.Cascade;
            // With this relation and FK_FD_WALL above, an FD delete removes WALL rows and then
            // their Opens rows. It also removes any Opens rows whose own FID matches, so Opens
            // rows are reached both through WALL and through FID.
            this.relationFK_WALL_Opens = new DataRelation("FK_WALL_Opens", new DataColumn[] {
                        this.tableWALL.IDColumn}, new DataColumn[] {
                        this.tableOpens.WIDColumn}, false);
            this.tableOpens.Constraints.Add(new ForeignKeyConstraint("FK_WALL_Opens", new DataColumn[] {
                                this.tableWALL.IDColumn}, new DataColumn[] {
                                this.tableOpens.WIDColumn}));
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_WALL_Opens"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_WALL_Opens"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableOpens.Constraints["FK_WALL_Opens"])).UpdateRule = Rule.Cascade;
            this.relationFK_FD_Steps = new DataRelation("FK_FD_Steps", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableSteps.FIDColumn}, false);
            this.tableSteps.Constraints.Add(new ForeignKeyConstraint("FK_FD_Steps", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableSteps.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableSteps.Constraints["FK_FD_Steps"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSteps.Constraints["FK_FD_Steps"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSteps.Constraints["FK_FD_Steps"])).UpdateRule = Rule.Cascade;
            this.relationFK_FD_ExtWall = new DataRelation("FK_FD_ExtWall", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableExtWall.FIDColumn}, false);
            this.tableExtWall.Constraints.Add(new ForeignKeyConstraint("FK_FD_ExtWall", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableExtWall.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableExtWall.Constraints["FK_FD_ExtWall"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableExtWall.Constraints["FK_FD_ExtWall"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableExtWall.Constraints["FK_FD_ExtWall"])).UpdateRule = Rule.Cascade;
            // Excavation and PCC (next) follow the same PLINE pattern as COL: cascade on delete
            // and on ID change, and no action on AcceptChanges or RejectChanges.
            this.relationFK_PLINE_Excavation = new DataRelation("FK_PLINE_Excavation", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableExcavation.PIDColumn}, false);
            this.tableExcavation.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_Excavation", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableExcavation.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableExcavation.Constraints["FK_PLINE_Excavation"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableExcavation.Constraints["FK_PLINE_Excavation"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableExcavation.Constraints["FK_PLINE_Excavation"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_PCC = new DataRelation("FK_PLINE_PCC", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tablePCC.PIDColumn}, false);
            this.tablePCC.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_PCC", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tablePCC.PIDColumn}));
            ((ForeignKeyConstraint)(this.tablePCC.Constraints["FK_PLINE_PCC"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tablePCC.Constraints["FK_PLINE_PCC"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tablePCC.Constraints["FK_PLINE_PCC"])).UpdateRule = Rule.Cascade;
            // Footings is the middle link of a cascade chain: this constraint removes Footings
            // rows with their PLINE row, and FK_Footings_FTBars and FK_Footings_FTTies further
            // down remove their bars and ties in the same delete.
            this.relationFK_PLINE_Footings = new DataRelation("FK_PLINE_Footings", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableFootings.PIDColumn}, false);
            this.tableFootings.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_Footings", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableFootings.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableFootings.Constraints["FK_PLINE_Footings"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableFootings.Constraints["FK_PLINE_Footings"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableFootings.Constraints["FK_PLINE_Footings"])).UpdateRule = Rule.Cascade;
            // CAPS, like COL and SLAB, gets one constraint per parent; FK_FD_CAPS and
            // FK_PLINE_CAPS both cascade.
            this.relationFK_FD_CAPS = new DataRelation("FK_FD_CAPS", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableCAPS.FIDColumn}, false);
            this.tableCAPS.Constraints.Add(new ForeignKeyConstraint("FK_FD_CAPS", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableCAPS.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_FD_CAPS"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_FD_CAPS"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_FD_CAPS"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_CAPS = new DataRelation("FK_PLINE_CAPS", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableCAPS.PIDColumn}, false);
            this.tableCAPS.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_CAPS", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableCAPS.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_PLINE_CAPS"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_PLINE_CAPS"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableCAPS.Constraints["FK_PLINE_CAPS"])).UpdateRule = Rule.Cascade;
            this.relationFK_FD_StairCase = new DataRelation("FK_FD_StairCase", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableStairCase.FIDColumn}, false);
            this.tableStairCase.Constraints.Add(new ForeignKeyConstraint("FK_FD_StairCase", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableStairCase.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableStairCase.Constraints["FK_FD_StairCase"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableStairCase.Constraints["FK_FD_StairCase"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableStairCase.Constraints["FK_FD_StairCase"])).UpdateRule = Rule.Cascade;
            // RoofSlope rows with a matching LID go with their LINE row, and a change to a LINE ID
            // is copied into LID.
            this.relationFK_LINE_RoofSlope = new DataRelation("FK_LINE_RoofSlope", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableRoofSlope.LIDColumn}, false);
            this.tableRoofSlope.Constraints.Add(new ForeignKeyConstraint("FK_LINE_RoofSlope", new DataColumn[] {
                                this.tableLINE.IDColumn}, new DataColumn[] {
                                this.tableRoofSlope.LIDColumn}));
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_LINE_RoofSlope"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_LINE_RoofSlope"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_LINE_RoofSlope"])).UpdateRule = Rule.Cascade;
            // The child column here is RoofSlope's own ID. Example: a RoofSlope row with ID 12 is
            // accepted only if RoofVally has a row with ID 12; changing that RoofVally ID to 20
            // changes the slope's ID to 20, and deleting it deletes the slope.
            this.relationFK_RoofVally_RoofSlope = new DataRelation("FK_RoofVally_RoofSlope", new DataColumn[] {
                        this.tableRoofVally.IDColumn}, new DataColumn[] {
                        this.tableRoofSlope.IDColumn}, false);
            this.tableRoofSlope.Constraints.Add(new ForeignKeyConstraint("FK_RoofVally_RoofSlope", new DataColumn[] {
                                this.tableRoofVally.IDColumn}, new DataColumn[] {
                                this.tableRoofSlope.IDColumn}));
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_RoofVally_RoofSlope"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_RoofVally_RoofSlope"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRoofSlope.Constraints["FK_RoofVally_RoofSlope"])).UpdateRule = Rule.Cascade;
            // The order in which the constraints of a cascade chain are created does not change
            // how the chain behaves: RoofSlope's constraint exists before this one, yet a PLINE
            // delete still flows through RoofVally into RoofSlope.
            this.relationFK_PLINE_RoofVally = new DataRelation("FK_PLINE_RoofVally", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableRoofVally.PIDColumn}, false);
            this.tableRoofVally.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_RoofVally", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableRoofVally.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableRoofVally.Constraints["FK_PLINE_RoofVally"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRoofVally.Constraints["FK_PLINE_RoofVally"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRoofVally.Constraints["FK_PLINE_RoofVally"])).UpdateRule = Rule.Cascade;
            // This constraint and the next two are named without the FK_ prefix. The names are
            // plain strings, and the lookups after each Add must repeat them exactly.
            this.relationFD_Ramp = new DataRelation("FD_Ramp", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableRamp.FIDColumn}, false);
            this.tableRamp.Constraints.Add(new ForeignKeyConstraint("FD_Ramp", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableRamp.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["FD_Ramp"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["FD_Ramp"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["FD_Ramp"])).UpdateRule = Rule.Cascade;
            // Ramp's A column refers to ARC and its L column (next) to LINE; both cascade, like
            // the FD link.
            this.relationARC_Ramp = new DataRelation("ARC_Ramp", new DataColumn[] {
                        this.tableARC.IDColumn}, new DataColumn[] {
                        this.tableRamp.AColumn}, false);
            this.tableRamp.Constraints.Add(new ForeignKeyConstraint("ARC_Ramp", new DataColumn[] {
                                this.tableARC.IDColumn}, new DataColumn[] {
                                this.tableRamp.AColumn}));
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["ARC_Ramp"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["ARC_Ramp"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["ARC_Ramp"])).UpdateRule = Rule.Cascade;
            this.relationLINE_Ramp = new DataRelation("LINE_Ramp", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableRamp.LColumn}, false);
            this.tableRamp.Constraints.Add(new ForeignKeyConstraint("LINE_Ramp", new DataColumn[] {
                                this.tableLINE.IDColumn}, new DataColumn[] {
                                this.tableRamp.LColumn}));
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["LINE_Ramp"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["LINE_Ramp"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRamp.Constraints["LINE_Ramp"])).UpdateRule = Rule.Cascade;
            // The relation and constraint here are named FK_PLINE_RetainDiafrom, while the child
            // table is Diaphragm and the child column is Path. The later lookups use this name,
            // not the table's.
            this.relationFK_PLINE_RetainDiafrom = new DataRelation("FK_PLINE_RetainDiafrom", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableDiaphragm.PathColumn}, false);
            this.tableDiaphragm.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_RetainDiafrom", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableDiaphragm.PathColumn}));
            ((ForeignKeyConstraint)(this.tableDiaphragm.Constraints["FK_PLINE_RetainDiafrom"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableDiaphragm.Constraints["FK_PLINE_RetainDiafrom"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableDiaphragm.Constraints["FK_PLINE_RetainDiafrom"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_Piles = new DataRelation("FK_PLINE_Piles", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tablePiles.PIDColumn}, false);
            this.tablePiles.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_Piles", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tablePiles.PIDColumn}));
            ((ForeignKeyConstraint)(this.tablePiles.Constraints["FK_PLINE_Piles"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tablePiles.Constraints["FK_PLINE_Piles"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tablePiles.Constraints["FK_PLINE_Piles"])).UpdateRule = Rule.Cascade;
            // Diaphragm's ID feeds DiaphramOpen's DID. Together with FK_PLINE_DiaphramOpen below,
            // this means a DiaphramOpen row goes when either its Diaphragm or the PLINE named in
            // Sec is deleted.
            this.relationFK_Diaphram_DiaphramOpen = new DataRelation("FK_Diaphram_DiaphramOpen", new DataColumn[] {
                        this.tableDiaphragm.IDColumn}, new DataColumn[] {
                        this.tableDiaphramOpen.DIDColumn}, false);
            this.tableDiaphramOpen.Constraints.Add(new ForeignKeyConstraint("FK_Diaphram_DiaphramOpen", new DataColumn[] {
                                this.tableDiaphragm.IDColumn}, new DataColumn[] {
                                this.tableDiaphramOpen.DIDColumn}));
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_Diaphram_DiaphramOpen"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_Diaphram_DiaphramOpen"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_Diaphram_DiaphramOpen"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_DiaphramOpen = new DataRelation("FK_PLINE_DiaphramOpen", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableDiaphramOpen.SecColumn}, false);
            this.tableDiaphramOpen.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_DiaphramOpen", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableDiaphramOpen.SecColumn}));
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_PLINE_DiaphramOpen"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_PLINE_DiaphramOpen"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableDiaphramOpen.Constraints["FK_PLINE_DiaphramOpen"])).UpdateRule = Rule.Cascade;
            // The parent column here is SplStairCase's SID rather than an ID column, so adding the
            // constraint puts a unique constraint on SID unless it already has one.
            this.relationFK_SplStairCase_Special = new DataRelation("FK_SplStairCase_Special", new DataColumn[] {
                        this.tableSplStairCase.SIDColumn}, new DataColumn[] {
                        this.tableSpecial.SplColumn}, false);
            this.tableSpecial.Constraints.Add(new ForeignKeyConstraint("FK_SplStairCase_Special", new DataColumn[] {
                                this.tableSplStairCase.SIDColumn}, new DataColumn[] {
                                this.tableSpecial.SplColumn}));
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_SplStairCase_Special"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_SplStairCase_Special"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_SplStairCase_Special"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_Special = new DataRelation("FK_PLINE_Special", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableSpecial.PLColumn}, false);
            this.tableSpecial.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_Special", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableSpecial.PLColumn}));
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_PLINE_Special"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_PLINE_Special"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_PLINE_Special"])).UpdateRule = Rule.Cascade;
            // FD_Special is the one constraint whose delete and update rules are set to Rule.None.
            // Example: while a Special row has FID 3, deleting FD row 3 or changing its ID throws
            // while constraints are enforced, instead of removing or rewriting the Special row.
            // The Special row must be removed or repointed first.
            this.relationFD_Special = new DataRelation("FD_Special", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableSpecial.FIDColumn}, false);
            this.tableSpecial.Constraints.Add(new ForeignKeyConstraint("FD_Special", new DataColumn[] {
                                this.tableFD.IDColumn}, new DataColumn[] {
                                this.tableSpecial.FIDColumn}));
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FD_Special"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FD_Special"])).DeleteRule = Rule.None;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FD_Special"])).UpdateRule = Rule.None;
            // Special's Arc column refers to ARC and cascades, so an ARC delete can remove Special
            // rows even though an FD delete cannot.
            this.relationFK_ARC_Special = new DataRelation("FK_ARC_Special", new DataColumn[] {
                        this.tableARC.IDColumn}, new DataColumn[] {
                        this.tableSpecial.ArcColumn}, false);
            this.tableSpecial.Constraints.Add(new ForeignKeyConstraint("FK_ARC_Special", new DataColumn[] {
                                this.tableARC.IDColumn}, new DataColumn[] {
                                this.tableSpecial.ArcColumn}));
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_ARC_Special"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_ARC_Special"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableSpecial.Constraints["FK_ARC_Special"])).UpdateRule = Rule.Cascade;
            // Example: Billing rows with HandledBy 2 are deleted with SContractor row 2, and
            // become HandledBy 5 if that row's SID is changed to 5.
            this.relationFK_SContractor_Billing = new DataRelation("FK_SContractor_Billing", new DataColumn[] {
                        this.tableSContractor.SIDColumn}, new DataColumn[] {
                        this.tableBilling.HandledByColumn}, false);
            this.tableBilling.Constraints.Add(new ForeignKeyConstraint("FK_SContractor_Billing", new DataColumn[] {
                                this.tableSContractor.SIDColumn}, new DataColumn[] {
                                this.tableBilling.HandledByColumn}));
            ((ForeignKeyConstraint)(this.tableBilling.Constraints["FK_SContractor_Billing"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableBilling.Constraints["FK_SContractor_Billing"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableBilling.Constraints["FK_SContractor_Billing"])).UpdateRule = Rule.Cascade;
            // Opening's LId and AId (next) columns are checked against LINE and ARC. A null in
            // either is skipped, so an opening can sit on a line, an arc or both.
            this.relationFK_LINE_Opening = new DataRelation("FK_LINE_Opening", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableOpening.LIdColumn}, false);
            this.tableOpening.Constraints.Add(new ForeignKeyConstraint("FK_LINE_Opening", new DataColumn[] {
                                this.tableLINE.IDColumn}, new DataColumn[] {
                                this.tableOpening.LIdColumn}));
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_LINE_Opening"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_LINE_Opening"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_LINE_Opening"])).UpdateRule = Rule.Cascade;
            this.relationFK_ARC_Opening = new DataRelation("FK_ARC_Opening", new DataColumn[] {
                        this.tableARC.IDColumn}, new DataColumn[] {
                        this.tableOpening.AIdColumn}, false);
            this.tableOpening.Constraints.Add(new ForeignKeyConstraint("FK_ARC_Opening", new DataColumn[] {
                                this.tableARC.IDColumn}, new DataColumn[] {
                                this.tableOpening.AIdColumn}));
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_ARC_Opening"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_ARC_Opening"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableOpening.Constraints["FK_ARC_Opening"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_Railng = new DataRelation("FK_PLINE_Railng", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableRailng.PIdColumn}, false);
            this.tableRailng.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_Railng", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableRailng.PIdColumn}));
            ((ForeignKeyConstraint)(this.tableRailng.Constraints["FK_PLINE_Railng"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableRailng.Constraints["FK_PLINE_Railng"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableRailng.Constraints["FK_PLINE_Railng"])).UpdateRule = Rule.Cascade;
            this.relationFK_PLINE_PWall = new DataRelation("FK_PLINE_PWall", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tablePWall.PIdColumn}, false);
            this.tablePWall.Constraints.Add(new ForeignKeyConstraint("FK_PLINE_PWall", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tablePWall.PIdColumn}));
            ((ForeignKeyConstraint)(this.tablePWall.Constraints["FK_PLINE_PWall"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tablePWall.Constraints["FK_PLINE_PWall"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tablePWall.Constraints["FK_PLINE_PWall"])).UpdateRule = Rule.Cascade;
            // Example: deleting PLINE 5 removes the Footings rows with PID 5, say IDs 11 and 12,
            // and then the FTBars and FTTies rows with FTID 11 or 12.
            this.relationFK_Footings_FTBars = new DataRelation("FK_Footings_FTBars", new DataColumn[] {
                        this.tableFootings.IDColumn}, new DataColumn[] {
                        this.tableFTBars.FTIDColumn}, false);
            this.tableFTBars.Constraints.Add(new ForeignKeyConstraint("FK_Footings_FTBars", new DataColumn[] {
                                this.tableFootings.IDColumn}, new DataColumn[] {
                                this.tableFTBars.FTIDColumn}));
            ((ForeignKeyConstraint)(this.tableFTBars.Constraints["FK_Footings_FTBars"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableFTBars.Constraints["FK_Footings_FTBars"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableFTBars.Constraints["FK_Footings_FTBars"])).UpdateRule = Rule.Cascade;
            this.relationFK_Footings_FTTies = new DataRelation("FK_Footings_FTTies", new DataColumn[] {
                        this.tableFootings.IDColumn}, new DataColumn[] {
                        this.tableFTTies.FTIDColumn}, false);
            this.tableFTTies.Constraints.Add(new ForeignKeyConstraint("FK_Footings_FTTies", new DataColumn[] {
                                this.tableFootings.IDColumn}, new DataColumn[] {
                                this.tableFTTies.FTIDColumn}));
            ((ForeignKeyConstraint)(this.tableFTTies.Constraints["FK_Footings_FTTies"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableFTTies.Constraints["FK_Footings_FTTies"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableFTTies.Constraints["FK_Footings_FTTies"])).UpdateRule = Rule.Cascade;
            // PLINE_StairCaseSLAB is the last relation paired with a constraint; it cascades like
            // the FK_ ones even though its name has no prefix.
            this.relationPLINE_StairCaseSLAB = new DataRelation("PLINE_StairCaseSLAB", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableStairCaseSLAB.PIDColumn}, false);
            this.tableStairCaseSLAB.Constraints.Add(new ForeignKeyConstraint("PLINE_StairCaseSLAB", new DataColumn[] {
                                this.tablePLINE.IDColumn}, new DataColumn[] {
                                this.tableStairCaseSLAB.PIDColumn}));
            ((ForeignKeyConstraint)(this.tableStairCaseSLAB.Constraints["PLINE_StairCaseSLAB"])).AcceptRejectRule = AcceptRejectRule.None;
            ((ForeignKeyConstraint)(this.tableStairCaseSLAB.Constraints["PLINE_StairCaseSLAB"])).DeleteRule = Rule.Cascade;
            ((ForeignKeyConstraint)(this.tableStairCaseSLAB.Constraints["PLINE_StairCaseSLAB"])).UpdateRule = Rule.Cascade;
            // From here on, each relation stands alone with no constraint: child values are not
            // checked, nothing cascades, and a row whose child column has no match gets null from
            // GetParentRow. These relations serve only to move between related rows with
            // GetChildRows and GetParentRow. The FK_ prefix on this one does not bring a
            // constraint.
            this.relationFK_LINE_StairCase = new DataRelation("FK_LINE_StairCase", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableStairCase.LIDColumn}, false);
            this.relationARC_StairCase = new DataRelation("ARC_StairCase", new DataColumn[] {
                        this.tableARC.IDColumn}, new DataColumn[] {
                        this.tableStairCase.AIDColumn}, false);
            // SlabPits is linked to FD and SLAB only by navigation. Deleting an FD or SLAB row,
            // including one removed by a cascade, leaves its SlabPits rows and everything below
            // them untouched.
            this.relationFD_SlabPits = new DataRelation("FD_SlabPits", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.FIDColumn}, false);
            this.relationSLAB_SlabPits = new DataRelation("SLAB_SlabPits", new DataColumn[] {
                        this.tableSLAB.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.SIDColumn}, false);
            this.relationCOL_Bars = new DataRelation("COL_Bars", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableBars.CIDColumn}, false);
            this.relationCOL_Ties = new DataRelation("COL_Ties", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableTies.CIDColumn}, false);
            // ColBarTypes' key column is CTID, matched against Bars' Ty column; ColBarPositions
            // below is matched against Pos.
            this.relationColBarTypes_Bars = new DataRelation("ColBarTypes_Bars", new DataColumn[] {
                        this.tableColBarTypes.CTIDColumn}, new DataColumn[] {
                        this.tableBars.TyColumn}, false);
            this.relationTieType_Ties = new DataRelation("TieType_Ties", new DataColumn[] {
                        this.tableTieType.CTIDColumn}, new DataColumn[] {
                        this.tableTies.TyColumn}, false);
            this.relationTieHookType_Ties = new DataRelation("TieHookType_Ties", new DataColumn[] {
                        this.tableTieHookType.CTIDColumn}, new DataColumn[] {
                        this.tableTies.HtyColumn}, false);
            this.relationBEAM_BeamTies = new DataRelation("BEAM_BeamTies", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableBeamTies.BIDColumn}, false);
            this.relationTieHookType_BeamTies = new DataRelation("TieHookType_BeamTies", new DataColumn[] {
                        this.tableTieHookType.CTIDColumn}, new DataColumn[] {
                        this.tableBeamTies.HtyColumn}, false);
            this.relationTieType_BeamTies = new DataRelation("TieType_BeamTies", new DataColumn[] {
                        this.tableTieType.CTIDColumn}, new DataColumn[] {
                        this.tableBeamTies.TyColumn}, false);
            // BEAM_LINE matches BEAM's ID against LINE's own ID column, so a LINE row navigates to
            // the BEAM row with the same ID value.
            this.relationBEAM_LINE = new DataRelation("BEAM_LINE", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableLINE.IDColumn}, false);
            this.relationBEAM_BeamBars = new DataRelation("BEAM_BeamBars", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableBeamBars.BmIDColumn}, false);
            this.relationSLAB_SlabBars = new DataRelation("SLAB_SlabBars", new DataColumn[] {
                        this.tableSLAB.IDColumn}, new DataColumn[] {
                        this.tableSlabBars.SIDColumn}, false);
            this.relationColBarPositions_Bars = new DataRelation("ColBarPositions_Bars", new DataColumn[] {
                        this.tableColBarPositions.CTIDColumn}, new DataColumn[] {
                        this.tableBars.PosColumn}, false);
            this.relationColBarPositions_FTBars = new DataRelation("ColBarPositions_FTBars", new DataColumn[] {
                        this.tableColBarPositions.CTIDColumn}, new DataColumn[] {
                        this.tableFTBars.PosColumn}, false);
            this.relationColBarTypes_FTBars = new DataRelation("ColBarTypes_FTBars", new DataColumn[] {
                        this.tableColBarTypes.CTIDColumn}, new DataColumn[] {
                        this.tableFTBars.TyColumn}, false);
            this.relationLINE_SlabPits = new DataRelation("LINE_SlabPits", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.V1Column}, false);
            this.relationLINE_SlabPits1 = new DataRelation("LINE_SlabPits1", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.V2Column}, false);
            this.relationLINE_SlabPits2 = new DataRelation("LINE_SlabPits2", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.H1Column}, false);
            this.relationLINE_SlabPits3 = new DataRelation("LINE_SlabPits3", new DataColumn[] {
                        this.tableLINE.IDColumn}, new DataColumn[] {
                        this.tableSlabPits.H2Column}, false);
            this.relationSlabPits_SlabPitBars = new DataRelation("SlabPits_SlabPitBars", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableSlabPitBars.SPIDColumn}, false);
            // Four relations join Nodes to members: ColStartNode and ColEndNode to ColumnMember's
            // SNID and ENID, and BeamStartNode and BeamEndNode to BeamMember's. A node whose NID
            // is used by several members is the parent in each of those relations.
            this.relationColStartNode = new DataRelation("ColStartNode", new DataColumn[] {
                        this.tableNodes.NIDColumn}, new DataColumn[] {
                        this.tableColumnMember.SNIDColumn}, false);
            this.relationColEndNode = new DataRelation("ColEndNode", new DataColumn[] {
                        this.tableNodes.NIDColumn}, new DataColumn[] {
                        this.tableColumnMember.ENIDColumn}, false);
            this.relationBeamStartNode = new DataRelation("BeamStartNode", new DataColumn[] {
                        this.tableNodes.NIDColumn}, new DataColumn[] {
                        this.tableBeamMember.SNIDColumn}, false);
            this.relationBeamEndNode = new DataRelation("BeamEndNode", new DataColumn[] {
                        this.tableNodes.NIDColumn}, new DataColumn[] {
                        this.tableBeamMember.ENIDColumn}, false);
            // Nodes carries a PLineID column matched against PLINE's ID; being unconstrained, it
            // is not removed with the PLINE row.
            this.relationPLINE_Nodes = new DataRelation("PLINE_Nodes", new DataColumn[] {
                        this.tablePLINE.IDColumn}, new DataColumn[] {
                        this.tableNodes.PLineIDColumn}, false);
            this.relationBEAM_BeamMember = new DataRelation("BEAM_BeamMember", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableBeamMember.BIDColumn}, false);
            this.relationCOL_ColumnMember = new DataRelation("COL_ColumnMember", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableColumnMember.CIDColumn}, false);
            // SlabPits' SPID, not its ID, is the parent key for DesignSpacing and the four
            // FinalDetailing tables.
            this.relationSlabPits_DesignSpacing = new DataRelation("SlabPits_DesignSpacing", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableDesignSpacing.SPIDColumn}, false);
            this.relationSlabPits_FinalDetailingR = new DataRelation("SlabPits_FinalDetailingR", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableFinalDetailingR.SPIDColumn}, false);
            this.relationSlabPits_FinalDetailingB = new DataRelation("SlabPits_FinalDetailingB", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableFinalDetailingB.SPIDColumn}, false);
            this.relationSlabPits_FinalDetailingF = new DataRelation("SlabPits_FinalDetailingF", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableFinalDetailingF.SPIDColumn}, false);
            this.relationSlabPits_FinalDetailingL = new DataRelation("SlabPits_FinalDetailingL", new DataColumn[] {
                        this.tableSlabPits.SPIDColumn}, new DataColumn[] {
                        this.tableFinalDetailingL.SPIDColumn}, false);
            this.relationRebarShapes_Lugs = new DataRelation("RebarShapes_Lugs", new DataColumn[] {
                        this.tableRebarShapes.BSIDColumn}, new DataColumn[] {
                        this.tableLugs.IDColumn}, false);
            // FinalDetailingL's BMID column is the parent key here, while the B, F and R relations
            // below use those tables' SPID column. Example: a BarMark row with ID 6 is a child of
            // FinalDetailingL rows whose BMID is 6, but of FinalDetailingB, F and R rows whose
            // SPID is 6.
            this.relationFinalDetailingL_BarMark = new DataRelation("FinalDetailingL_BarMark", new DataColumn[] {
                        this.tableFinalDetailingL.BMIDColumn}, new DataColumn[] {
                        this.tableBarMark.IDColumn}, false);
            this.relationColumnMember_COLDesignForces = new DataRelation("ColumnMember_COLDesignForces", new DataColumn[] {
                        this.tableColumnMember.CMIDColumn}, new DataColumn[] {
                        this.tableCOLDesignForces.CMIDColumn}, false);
            this.relationColumnMember_COLSectionRFDetails = new DataRelation("ColumnMember_COLSectionRFDetails", new DataColumn[] {
                        this.tableColumnMember.CMIDColumn}, new DataColumn[] {
                        this.tableCOLSectionRFDetails.CMIDColumn}, false);
            this.relationBeamMember_BeamShearDesignResults = new DataRelation("BeamMember_BeamShearDesignResults", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBeamShearDesignResults.BMIDColumn}, false);
            this.relationBeamMember_BeamFinalDetailing = new DataRelation("BeamMember_BeamFinalDetailing", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBeamFinalDetailing.BMIDColumn}, false);
            // Despite its name, BeamMember_FD's parent is FD's ID, matched against
            // BeamFinalDetailing's FID.
            this.relationBeamMember_FD = new DataRelation("BeamMember_FD", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableBeamFinalDetailing.FIDColumn}, false);
            this.relationBEAM_BeamFinalDetailing = new DataRelation("BEAM_BeamFinalDetailing", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableBeamFinalDetailing.BIDColumn}, false);
            this.relationFD_COLDesignForces = new DataRelation("FD_COLDesignForces", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableCOLDesignForces.FIDColumn}, false);
            this.relationCOL_COLDesignForces = new DataRelation("COL_COLDesignForces", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableCOLDesignForces.CIDColumn}, false);
            this.relationFD_COLSectionRFDetails = new DataRelation("FD_COLSectionRFDetails", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableCOLSectionRFDetails.FIDColumn}, false);
            this.relationCOL_COLSectionRFDetails = new DataRelation("COL_COLSectionRFDetails", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableCOLSectionRFDetails.CIDColumn}, false);
            this.relationFinalDetailingB_BarMark = new DataRelation("FinalDetailingB_BarMark", new DataColumn[] {
                        this.tableFinalDetailingB.SPIDColumn}, new DataColumn[] {
                        this.tableBarMark.IDColumn}, false);
            this.relationFinalDetailingF_BarMark = new DataRelation("FinalDetailingF_BarMark", new DataColumn[] {
                        this.tableFinalDetailingF.SPIDColumn}, new DataColumn[] {
                        this.tableBarMark.IDColumn}, false);
            this.relationFinalDetailingR_BarMark = new DataRelation("FinalDetailingR_BarMark", new DataColumn[] {
                        this.tableFinalDetailingR.SPIDColumn}, new DataColumn[] {
                        this.tableBarMark.IDColumn}, false);
            // FD reaches DesignSpacing and each FinalDetailing table by FID here, as well as the
            // constrained children above; only the constrained ones are removed with an FD row.
            this.relationFD_DesignSpacing = new DataRelation("FD_DesignSpacing", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableDesignSpacing.FIDColumn}, false);
            this.relationFD_FinalDetailingL = new DataRelation("FD_FinalDetailingL", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableFinalDetailingL.FIDColumn}, false);
            this.relationFD_FinalDetailingB = new DataRelation("FD_FinalDetailingB", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableFinalDetailingB.FIDColumn}, false);
            this.relationFD_FinalDetailingR = new DataRelation("FD_FinalDetailingR", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableFinalDetailingR.FIDColumn}, false);
            this.relationFD_FinalDetailingF = new DataRelation("FD_FinalDetailingF", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableFinalDetailingF.FIDColumn}, false);
            this.relationFootingMember_FootingMemberForces = new DataRelation("FootingMember_FootingMemberForces", new DataColumn[] {
                        this.tableFootingMember.IDColumn}, new DataColumn[] {
                        this.tableFootingMemberForces.MIDColumn}, false);
            this.relationFootingMember_FootingDesign = new DataRelation("FootingMember_FootingDesign", new DataColumn[] {
                        this.tableFootingMember.IDColumn}, new DataColumn[] {
                        this.tableFootingDesign.MIDColumn}, false);
            // Although it is named Footings_FootingMember, this relation's parent column is COL's
            // ID, not Footings'; code looking it up by name gets COL rows as parents.
            this.relationFootings_FootingMember = new DataRelation("Footings_FootingMember", new DataColumn[] {
                        this.tableCOL.IDColumn}, new DataColumn[] {
                        this.tableFootingMember.CIDColumn}, false);
            this.relationFootingMember_FootingDetailing = new DataRelation("FootingMember_FootingDetailing", new DataColumn[] {
                        this.tableFootingMember.IDColumn}, new DataColumn[] {
                        this.tableFootingDetailing.MIDColumn}, false);
            this.relationStairCaseSLAB_StairCase = new DataRelation("StairCaseSLAB_StairCase", new DataColumn[] {
                        this.tableStairCaseSLAB.IDColumn}, new DataColumn[] {
                        this.tableStairCase.IDColumn}, false);
            this.relationFD_StairCaseSLAB = new DataRelation("FD_StairCaseSLAB", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableStairCaseSLAB.FIDColumn}, false);
            // FootingDetailing gets a second parent here: its own ID is matched against Footings'
            // ID, alongside the MID link to FootingMember above.
            this.relationFootings_FootingDetailing = new DataRelation("Footings_FootingDetailing", new DataColumn[] {
                        this.tableFootings.IDColumn}, new DataColumn[] {
                        this.tableFootingDetailing.IDColumn}, false);
            this.relationColumnMember_ClmWrostLoadCases = new DataRelation("ColumnMember_ClmWrostLoadCases", new DataColumn[] {
                        this.tableColumnMember.CMIDColumn}, new DataColumn[] {
                        this.tableClmWrostLoadCases.MIDColumn}, false);
            this.relationBeamMember_BmWrostLoadCases = new DataRelation("BeamMember_BmWrostLoadCases", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBmWrostLoadCases.MIDColumn}, false);
            this.relationColumnMember_ClmAECDesign = new DataRelation("ColumnMember_ClmAECDesign", new DataColumn[] {
                        this.tableColumnMember.CMIDColumn}, new DataColumn[] {
                        this.tableClmAECDesign.CMIDColumn}, false);
            this.relationBeamMember_BeamDeflection = new DataRelation("BeamMember_BeamDeflection", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBeamDeflection.MIDColumn}, false);
            this.relationBeamMember_BmAECDesign = new DataRelation("BeamMember_BmAECDesign", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBmAECDesign.BMIDColumn}, false);
            this.relationBeamMember_BmAECDesignFinal = new DataRelation("BeamMember_BmAECDesignFinal", new DataColumn[] {
                        this.tableBeamMember.CMIDColumn}, new DataColumn[] {
                        this.tableBmAECDesignFinal.BMIDColumn}, false);
            this.relationFD_BmAECDesignFinal = new DataRelation("FD_BmAECDesignFinal", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableBmAECDesignFinal.FIDColumn}, false);
            this.relationBEAM_BmAECDesignFinal = new DataRelation("BEAM_BmAECDesignFinal", new DataColumn[] {
                        this.tableBEAM.IDColumn}, new DataColumn[] {
                        this.tableBmAECDesignFinal.BIDColumn}, false);
            this.relationFD_ClmAECDesign = new DataRelation("FD_ClmAECDesign", new DataColumn[] {
                        this.tableFD.IDColumn}, new DataColumn[] {
                        this.tableClmAECDesign.FIDColumn}, false);
            // Relations.Add joins each relation to the set and lists it in the parent table's
            // ChildRelations and the child table's ParentRelations. It throws if a relation of the
            // same name is already present or if either table is not in this set. None of these
            // relations sets Nested, so WriteXml keeps each table's rows as siblings under the
            // root rather than inside their parents.
            this.Relations.Add(this.relationFK_PLINE_COL);
            this.Relations.Add(this.relationFK_FD_COL);
            this.Relations.Add(this.relationFK_FD_BEAM);
            this.Relations.Add(this.relationFK_FD_WALL);
            this.Relations.Add(this.relationFK_PLINE_SLAB);
            this.Relations.Add(this.relationFK_FD_SLAB);
            this.Relations.Add(this.relationFK_FD_Opens);
            this.Relations.Add(this.relationFK_ExtWall_Opens);
            this.Relations.Add(this.relationFK_WALL_Opens);
            this.Relations.Add(this.relationFK_FD_Steps);
            this.Relations.Add(this.relationFK_FD_ExtWall);
            this.Relations.Add(this.relationFK_PLINE_Excavation);
            this.Relations.Add(this.relationFK_PLINE_PCC);
            this.Relations.Add(this.relationFK_PLINE_Footings);
            this.Relations.Add(this.relationFK_FD_CAPS);
            this.Relations.Add(this.relationFK_PLINE_CAPS);
            this.Relations.Add(this.relationFK_FD_StairCase);
            this.Relations.Add(this.relationFK_LINE_RoofSlope);
            this.Relations.Add(this.relationFK_RoofVally_RoofSlope);
            this.Relations.Add(this.relationFK_PLINE_RoofVally);
            this.Relations.Add(this.relationFD_Ramp);
            this.Relations.Add(this.relationARC_Ramp);
            this.Relations.Add(this.relationLINE_Ramp);
            this.Relations.Add(this.relationFK_PLINE_RetainDiafrom);
            this.Relations.Add(this.relationFK_PLINE_Piles);
            this.Relations.Add(this.relationFK_Diaphram_DiaphramOpen);
            this.Relations.Add(this.relationFK_PLINE_DiaphramOpen);
            this.Relations.Add(this.relationFK_SplStairCase_Special);
            this.Relations.Add(this.relationFK_PLINE_Special);
            this.Relations.Add(this.relationFD_Special);
            this.Relations.Add(this.relationFK_ARC_Special);
            this.Relations.Add(this.relationFK_SContractor_Billing);
            this.Relations.Add(this.relationFK_LINE_Opening);
            this.Relations.Add(this.relationFK_ARC_Opening);
            this.Relations.Add(this.relationFK_PLINE_Railng);
            this.Relations.Add(this.relationFK_PLINE_PWall);
            this.Relations.Add(this.relationFK_Footings_FTBars);
            this.Relations.Add(this.relationFK_Footings_FTTies);
            this.Relations.Add(this.relationPLINE_StairCaseSLAB);
            // From FK_LINE_StairCase on, the relations added carry no constraint and only enable
            // navigation.
            this.Relations.Add(this.relationFK_LINE_StairCase);
            this.Relations.Add(this.relationARC_StairCase);
            this.Relations.Add(this.relationFD_SlabPits);
            this.Relations.Add(this.relationSLAB_SlabPits);
            this.Relations.Add(this.relationCOL_Bars);
            this.Relations.Add(this.relationCOL_Ties);
            this.Relations.Add(this.relationColBarTypes_Bars);
            this.Relations.Add(this.relationTieType_Ties);
            this.Relations.Add(this.relationTieHookType_Ties);
            this.Relations.Add(this.relationBEAM_BeamTies);
            this.Relations.Add(this.relationTieHookType_BeamTies);
            this.Relations.Add(this.relationTieType_BeamTies);
            this.Relations.Add(this.relationBEAM_LINE);
            this.Relations.Add(this.relationBEAM_BeamBars);
            this.Relations.Add(this.relationSLAB_SlabBars);
            this.Relations.Add(this.relationColBarPositions_Bars);
            this.Relations.Add(this.relationColBarPositions_FTBars);
            this.Relations.Add(this.relationColBarTypes_FTBars);
            // The four LINE_SlabPits relations must keep distinct names, since Relations refuses a
            // repeated name even when the columns differ.
            this.Relations.Add(this.relationLINE_SlabPits);
            this.Relations.Add(this.relationLINE_SlabPits1);
            this.Relations.Add(this.relationLINE_SlabPits2);
            this.Relations.Add(this.relationLINE_SlabPits3);
            this.Relations.Add(this.relationSlabPits_SlabPitBars);
            this.Relations.Add(this.relationColStartNode);
            this.Relations.Add(this.relationColEndNode);
            this.Relations.Add(this.relationBeamStartNode);
            this.Relations.Add(this.relationBeamEndNode);
            this.Relations.Add(this.relationPLINE_Nodes);
            this.Relations.Add(this.relationBEAM_BeamMember);
            this.Relations.Add(this.relationCOL_ColumnMember);
            this.Relations.Add(this.relationSlabPits_DesignSpacing);
            this.Relations.Add(this.relationSlabPits_FinalDetailingR);
            this.Relations.Add(this.relationSlabPits_FinalDetailingB);
            this.Relations.Add(this.relationSlabPits_FinalDetailingF);
            this.Relations.Add(this.relationSlabPits_FinalDetailingL);
            this.Relations.Add(this.relationRebarShapes_Lugs);
            this.Relations.Add(this.relationFinalDetailingL_BarMark);
            this.Relations.Add(this.relationColumnMember_COLDesignForces);
            this.Relations.Add(this.relationColumnMember_COLSectionRFDetails);
            this.Relations.Add(this.relationBeamMember_BeamShearDesignResults);
            this.Relations.Add(this.relationBeamMember_BeamFinalDetailing);
            this.Relations.Add(this.relationBeamMember_FD);
            this.Relations.Add(this.relationBEAM_BeamFinalDetailing);
            this.Relations.Add(this.relationFD_COLDesignForces);
            this.Relations.Add(this.relationCOL_COLDesignForces);
            this.Relations.Add(this.relationFD_COLSectionRFDetails);
            this.Relations.Add(this.relationCOL_COLSectionRFDetails);
            this.Relations.Add(this.relationFinalDetailingB_BarMark);
            this.Relations.Add(this.relationFinalDetailingF_BarMark);
            this.Relations.Add(this.relationFinalDetailingR_BarMark);
            this.Relations.Add(this.relationFD_DesignSpacing);
            this.Relations.Add(this.relationFD_FinalDetailingL);
            this.Relations.Add(this.relationFD_FinalDetailingB);
            this.Relations.Add(this.relationFD_FinalDetailingR);
            this.Relations.Add(this.relationFD_FinalDetailingF);
            this.Relations.Add(this.relationFootingMember_FootingMemberForces);
            this.Relations.Add(this.relationFootingMember_FootingDesign);
            // Footings_FootingMember is added with COL as its parent table, so it appears in COL's
            // ChildRelations, not in Footings'.
            this.Relations.Add(this.relationFootings_FootingMember);
            this.Relations.Add(this.relationFootingMember_FootingDetailing);
            // StairCaseSLAB_StairCase lists StairCase among StairCaseSLAB's child relations, even
            // though StairCase's only constraint is to FD.
            this.Relations.Add(this.relationStairCaseSLAB_StairCase);
            this.Relations.Add(this.relationFD_StairCaseSLAB);
            this.Relations.Add(this.relationFootings_FootingDetailing);
            this.Relations.Add(this.relationColumnMember_ClmWrostLoadCases);
            this.Relations.Add(this.relationBeamMember_BmWrostLoadCases);
            this.Relations.Add(this.relationColumnMember_ClmAECDesign);
            this.Relations.Add(this.relationBeamMember_BeamDeflection);
            this.Relations.Add(this.relationBeamMember_BmAECDesign);
            this.Relations.Add(this.relationBeamMember_BmAECDesignFinal);
            this.Relations.Add(this.relationFD_BmAECDesignFinal);
            this.Relations.Add(this.relationBEAM_BmAECDesignFinal);
            // FD_ClmAECDesign is added last; once this returns, every relation built above is in
            // Relations and the set is ready for rows.
            this.Relations.Add(this.relationFD_ClmAECDesign);
        }
    }
}

#pragma warning restore 1591
