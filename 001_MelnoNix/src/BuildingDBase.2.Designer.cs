namespace MelnoNix {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class BuildingDBase : global::System.Data.DataSet {
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")]
        internal void InitVars(bool initTable) {
            this.tableFD = ((FDDataTable)(base.Tables["FD"]));
            if ((initTable == true)) {
                if ((this.tableFD != null)) {
                    this.tableFD.InitVars();
                }
            }
            this.tableLINE = ((LINEDataTable)(base.Tables["LINE"]));
            if ((initTable == true)) {
                if ((this.tableLINE != null)) {
                    this.tableLINE.InitVars();
                }
            }
            this.tableARC = ((ARCDataTable)(base.Tables["ARC"]));
            if ((initTable == true)) {
                if ((this.tableARC != null)) {
                    this.tableARC.InitVars();
                }
            }
            this.tablePLINE = ((PLINEDataTable)(base.Tables["PLINE"]));
            if ((initTable == true)) {
                if ((this.tablePLINE != null)) {
                    this.tablePLINE.InitVars();
                }
            }
            this.tableDT = ((DTDataTable)(base.Tables["DT"]));
            if ((initTable == true)) {
                if ((this.tableDT != null)) {
                    this.tableDT.InitVars();
                }
            }
            this.tableCOL = ((COLDataTable)(base.Tables["COL"]));
            if ((initTable == true)) {
                if ((this.tableCOL != null)) {
                    this.tableCOL.InitVars();
                }
            }
            this.tableBEAM = ((BEAMDataTable)(base.Tables["BEAM"]));
            if ((initTable == true)) {
                if ((this.tableBEAM != null)) {
                    this.tableBEAM.InitVars();
                }
            }
            this.tableWALL = ((WALLDataTable)(base.Tables["WALL"]));
            if ((initTable == true)) {
                if ((this.tableWALL != null)) {
                    this.tableWALL.InitVars();
                }
            }
            this.tableSLAB = ((SLABDataTable)(base.Tables["SLAB"]));
            if ((initTable == true)) {
                if ((this.tableSLAB != null)) {
                    this.tableSLAB.InitVars();
                }
            }
            this.tableOpens = ((OpensDataTable)(base.Tables["Opens"]));
            if ((initTable == true)) {
                if ((this.tableOpens != null)) {
                    this.tableOpens.InitVars();
                }
            }
            this.tableSteps = ((StepsDataTable)(base.Tables["Steps"]));
            if ((initTable == true)) {
                if ((this.tableSteps != null)) {
                    this.tableSteps.InitVars();
                }
            }
            this.tableExtWall = ((ExtWallDataTable)(base.Tables["ExtWall"]));
            if ((initTable == true)) {
                if ((this.tableExtWall != null)) {
                    this.tableExtWall.InitVars();
                }
            }
            this.tableExcavation = ((ExcavationDataTable)(base.Tables["Excavation"]));
            if ((initTable == true)) {
                if ((this.tableExcavation != null)) {
                    this.tableExcavation.InitVars();
                }
            }
            this.tablePCC = ((PCCDataTable)(base.Tables["PCC"]));
            if ((initTable == true)) {
                if ((this.tablePCC != null)) {
                    this.tablePCC.InitVars();
                }
            }
            this.tableFootings = ((FootingsDataTable)(base.Tables["Footings"]));
            if ((initTable == true)) {
                if ((this.tableFootings != null)) {
                    this.tableFootings.InitVars();
                }
            }
            this.tableCAPS = ((CAPSDataTable)(base.Tables["CAPS"]));
            if ((initTable == true)) {
                if ((this.tableCAPS != null)) {
                    this.tableCAPS.InitVars();
                }
            }
            this.tableStairCase = ((StairCaseDataTable)(base.Tables["StairCase"]));
            if ((initTable == true)) {
                if ((this.tableStairCase != null)) {
                    this.tableStairCase.InitVars();
                }
            }
            this.tableProjectInfo = ((ProjectInfoDataTable)(base.Tables["ProjectInfo"]));
            if ((initTable == true)) {
                if ((this.tableProjectInfo != null)) {
                    this.tableProjectInfo.InitVars();
                }
            }
            this.tableRoofSlope = ((RoofSlopeDataTable)(base.Tables["RoofSlope"]));
            if ((initTable == true)) {
                if ((this.tableRoofSlope != null)) {
                    this.tableRoofSlope.InitVars();
                }
            }
            this.tableRoofVally = ((RoofVallyDataTable)(base.Tables["RoofVally"]));
            if ((initTable == true)) {
                if ((this.tableRoofVally != null)) {
                    this.tableRoofVally.InitVars();
                }
            }
            this.tableIPC_BOQ = ((IPC_BOQDataTable)(base.Tables["IPC_BOQ"]));
            if ((initTable == true)) {
                if ((this.tableIPC_BOQ != null)) {
                    this.tableIPC_BOQ.InitVars();
                }
            }
            this.tableUnits = ((UnitsDataTable)(base.Tables["Units"]));
            if ((initTable == true)) {
                if ((this.tableUnits != null)) {
                    this.tableUnits.InitVars();
                }
            }
            this.tableIPC_Heads = ((IPC_HeadsDataTable)(base.Tables["IPC_Heads"]));
            if ((initTable == true)) {
                if ((this.tableIPC_Heads != null)) {
                    this.tableIPC_Heads.InitVars();
                }
            }
            this.tableIPC_Nr = ((IPC_NrDataTable)(base.Tables["IPC_Nr"]));
            if ((initTable == true)) {
                if ((this.tableIPC_Nr != null)) {
                    this.tableIPC_Nr.InitVars();
                }
            }
            this.tableAreaExcavation = ((AreaExcavationDataTable)(base.Tables["AreaExcavation"]));
            if ((initTable == true)) {
                if ((this.tableAreaExcavation != null)) {
                    this.tableAreaExcavation.InitVars();
                }
            }
            this.tableBillingData = ((BillingDataDataTable)(base.Tables["BillingData"]));
            if ((initTable == true)) {
                if ((this.tableBillingData != null)) {
                    this.tableBillingData.InitVars();
                }
            }
            this.tableDayBook = ((DayBookDataTable)(base.Tables["DayBook"]));
            if ((initTable == true)) {
                if ((this.tableDayBook != null)) {
                    this.tableDayBook.InitVars();
                }
            }
            this.tableRamp = ((RampDataTable)(base.Tables["Ramp"]));
            if ((initTable == true)) {
                if ((this.tableRamp != null)) {
                    this.tableRamp.InitVars();
                }
            }
            this.tableDiaphragm = ((DiaphragmDataTable)(base.Tables["Diaphragm"]));
            if ((initTable == true)) {
                if ((this.tableDiaphragm != null)) {
                    this.tableDiaphragm.InitVars();
                }
            }
            this.tablePiles = ((PilesDataTable)(base.Tables["Piles"]));
            if ((initTable == true)) {
                if ((this.tablePiles != null)) {
                    this.tablePiles.InitVars();
                }
            }
            this.tableDiaphramOpen = ((DiaphramOpenDataTable)(base.Tables["DiaphramOpen"]));
            if ((initTable == true)) {
                if ((this.tableDiaphramOpen != null)) {
                    this.tableDiaphramOpen.InitVars();
                }
            }
            this.tableSpecial = ((SpecialDataTable)(base.Tables["Special"]));
            if ((initTable == true)) {
                if ((this.tableSpecial != null)) {
                    this.tableSpecial.InitVars();
                }
            }
            this.tableSplStairCase = ((SplStairCaseDataTable)(base.Tables["SplStairCase"]));
            if ((initTable == true)) {
                if ((this.tableSplStairCase != null)) {
                    this.tableSplStairCase.InitVars();
                }
            }
            this.tableRfLines = ((RfLinesDataTable)(base.Tables["RfLines"]));
            if ((initTable == true)) {
                if ((this.tableRfLines != null)) {
                    this.tableRfLines.InitVars();
                }
            }
            this.tableCpwd = ((CpwdDataTable)(base.Tables["Cpwd"]));
            if ((initTable == true)) {
                if ((this.tableCpwd != null)) {
                    this.tableCpwd.InitVars();
                }
            }
            this.tableSContractor = ((SContractorDataTable)(base.Tables["SContractor"]));
            if ((initTable == true)) {
                if ((this.tableSContractor != null)) {
                    this.tableSContractor.InitVars();
                }
            }
            this.tableBilling = ((BillingDataTable)(base.Tables["Billing"]));
            if ((initTable == true)) {
                if ((this.tableBilling != null)) {
                    this.tableBilling.InitVars();
                }
            }
            this.tableTemp = ((TempDataTable)(base.Tables["Temp"]));
            if ((initTable == true)) {
                if ((this.tableTemp != null)) {
                    this.tableTemp.InitVars();
                }
            }
            this.tableOpening = ((OpeningDataTable)(base.Tables["Opening"]));
            if ((initTable == true)) {
                if ((this.tableOpening != null)) {
                    this.tableOpening.InitVars();
                }
            }
            this.tableRailng = ((RailngDataTable)(base.Tables["Railng"]));
            if ((initTable == true)) {
                if ((this.tableRailng != null)) {
                    this.tableRailng.InitVars();
                }
            }
            this.tablePoints = ((PointsDataTable)(base.Tables["Points"]));
            if ((initTable == true)) {
                if ((this.tablePoints != null)) {
                    this.tablePoints.InitVars();
                }
            }
            this.tablePWall = ((PWallDataTable)(base.Tables["PWall"]));
            if ((initTable == true)) {
                if ((this.tablePWall != null)) {
                    this.tablePWall.InitVars();
                }
            }
            this.tableSlabPits = ((SlabPitsDataTable)(base.Tables["SlabPits"]));
            if ((initTable == true)) {
                if ((this.tableSlabPits != null)) {
                    this.tableSlabPits.InitVars();
                }
            }
            this.tableBars = ((BarsDataTable)(base.Tables["Bars"]));
            if ((initTable == true)) {
                if ((this.tableBars != null)) {
                    this.tableBars.InitVars();
                }
            }
            this.tableColBarTypes = ((ColBarTypesDataTable)(base.Tables["ColBarTypes"]));
            if ((initTable == true)) {
                if ((this.tableColBarTypes != null)) {
                    this.tableColBarTypes.InitVars();
                }
            }
            this.tableColBarPositions = ((ColBarPositionsDataTable)(base.Tables["ColBarPositions"]));
            if ((initTable == true)) {
                if ((this.tableColBarPositions != null)) {
                    this.tableColBarPositions.InitVars();
                }
            }
            this.tableTies = ((TiesDataTable)(base.Tables["Ties"]));
            if ((initTable == true)) {
                if ((this.tableTies != null)) {
                    this.tableTies.InitVars();
                }
            }
            this.tableTieHookType = ((TieHookTypeDataTable)(base.Tables["TieHookType"]));
            if ((initTable == true)) {
                if ((this.tableTieHookType != null)) {
                    this.tableTieHookType.InitVars();
                }
            }
            this.tableTieType = ((TieTypeDataTable)(base.Tables["TieType"]));
            if ((initTable == true)) {
                if ((this.tableTieType != null)) {
                    this.tableTieType.InitVars();
                }
            }
            this.tableBeamBars = ((BeamBarsDataTable)(base.Tables["BeamBars"]));
            if ((initTable == true)) {
                if ((this.tableBeamBars != null)) {
                    this.tableBeamBars.InitVars();
                }
            }
            this.tableBeamTies = ((BeamTiesDataTable)(base.Tables["BeamTies"]));
            if ((initTable == true)) {
                if ((this.tableBeamTies != null)) {
                    this.tableBeamTies.InitVars();
                }
            }
            this.tableFTBars = ((FTBarsDataTable)(base.Tables["FTBars"]));
            if ((initTable == true)) {
                if ((this.tableFTBars != null)) {
                    this.tableFTBars.InitVars();
                }
            }
            this.tableFTTies = ((FTTiesDataTable)(base.Tables["FTTies"]));
            if ((initTable == true)) {
                if ((this.tableFTTies != null)) {
                    this.tableFTTies.InitVars();
                }
            }
            this.tableSlabBars = ((SlabBarsDataTable)(base.Tables["SlabBars"]));
            if ((initTable == true)) {
                if ((this.tableSlabBars != null)) {
                    this.tableSlabBars.InitVars();
                }
            }
            this.tableBarSched = ((BarSchedDataTable)(base.Tables["BarSched"]));
            if ((initTable == true)) {
                if ((this.tableBarSched != null)) {
                    this.tableBarSched.InitVars();
                }
            }
            this.tableSlabPitBars = ((SlabPitBarsDataTable)(base.Tables["SlabPitBars"]));
            if ((initTable == true)) {
                if ((this.tableSlabPitBars != null)) {
                    this.tableSlabPitBars.InitVars();
                }
            }
            this.tableNodes = ((NodesDataTable)(base.Tables["Nodes"]));
            if ((initTable == true)) {
                if ((this.tableNodes != null)) {
                    this.tableNodes.InitVars();
                }
            }
            this.tableColumnMember = ((ColumnMemberDataTable)(base.Tables["ColumnMember"]));
            if ((initTable == true)) {
                if ((this.tableColumnMember != null)) {
                    this.tableColumnMember.InitVars();
                }
            }
            this.tableBeamMember = ((BeamMemberDataTable)(base.Tables["BeamMember"]));
            if ((initTable == true)) {
                if ((this.tableBeamMember != null)) {
                    this.tableBeamMember.InitVars();
                }
            }
            this.tableDesignSpacing = ((DesignSpacingDataTable)(base.Tables["DesignSpacing"]));
            if ((initTable == true)) {
                if ((this.tableDesignSpacing != null)) {
                    this.tableDesignSpacing.InitVars();
                }
            }
            this.tableFinalDetailingL = ((FinalDetailingLDataTable)(base.Tables["FinalDetailingL"]));
            if ((initTable == true)) {
                if ((this.tableFinalDetailingL != null)) {
                    this.tableFinalDetailingL.InitVars();
                }
            }
            this.tableFinalDetailingR = ((FinalDetailingRDataTable)(base.Tables["FinalDetailingR"]));
            if ((initTable == true)) {
                if ((this.tableFinalDetailingR != null)) {
                    this.tableFinalDetailingR.InitVars();
                }
            }
            this.tableFinalDetailingB = ((FinalDetailingBDataTable)(base.Tables["FinalDetailingB"]));
            if ((initTable == true)) {
                if ((this.tableFinalDetailingB != null)) {
                    this.tableFinalDetailingB.InitVars();
                }
            }
            this.tableFinalDetailingF = ((FinalDetailingFDataTable)(base.Tables["FinalDetailingF"]));
            if ((initTable == true)) {
                if ((this.tableFinalDetailingF != null)) {
                    this.tableFinalDetailingF.InitVars();
                }
            }
            this.tableBarMark = ((BarMarkDataTable)(base.Tables["BarMark"]));
            if ((initTable == true)) {
                if ((this.tableBarMark != null)) {
                    this.tableBarMark.InitVars();
                }
            }
            this.tableRebarShapes = ((RebarShapesDataTable)(base.Tables["RebarShapes"]));
            if ((initTable == true)) {
                if ((this.tableRebarShapes != null)) {
                    this.tableRebarShapes.InitVars();
                }
            }
            this.tableLugs = ((LugsDataTable)(base.Tables["Lugs"]));
            if ((initTable == true)) {
                if ((this.tableLugs != null)) {
                    this.tableLugs.InitVars();
                }
            }
            this.tableCOLDesignForces = ((COLDesignForcesDataTable)(base.Tables["COLDesignForces"]));
            if ((initTable == true)) {
                if ((this.tableCOLDesignForces != null)) {
                    this.tableCOLDesignForces.InitVars();
                }
            }
            this.tableCOLSectionRFDetails = ((COLSectionRFDetailsDataTable)(base.Tables["COLSectionRFDetails"]));
            if ((initTable == true)) {
                if ((this.tableCOLSectionRFDetails != null)) {
                    this.tableCOLSectionRFDetails.InitVars();
                }
            }
            this.tableBeamShearDesignResults = ((BeamShearDesignResultsDataTable)(base.Tables["BeamShearDesignResults"]));
            if ((initTable == true)) {
                if ((this.tableBeamShearDesignResults != null)) {
                    this.tableBeamShearDesignResults.InitVars();
                }
            }
            this.tableBeamFinalDetailing = ((BeamFinalDetailingDataTable)(base.Tables["BeamFinalDetailing"]));
            if ((initTable == true)) {
                if ((this.tableBeamFinalDetailing != null)) {
                    this.tableBeamFinalDetailing.InitVars();
                }
            }
            this.tableFootingMemberForces = ((FootingMemberForcesDataTable)(base.Tables["FootingMemberForces"]));
            if ((initTable == true)) {
                if ((this.tableFootingMemberForces != null)) {
                    this.tableFootingMemberForces.InitVars();
                }
            }
            this.tableFootingDesign = ((FootingDesignDataTable)(base.Tables["FootingDesign"]));
            if ((initTable == true)) {
                if ((this.tableFootingDesign != null)) {
                    this.tableFootingDesign.InitVars();
                }
            }
            this.tableFootingDetailing = ((FootingDetailingDataTable)(base.Tables["FootingDetailing"]));
            if ((initTable == true)) {
                if ((this.tableFootingDetailing != null)) {
                    this.tableFootingDetailing.InitVars();
                }
            }
            this.tableFootingMember = ((FootingMemberDataTable)(base.Tables["FootingMember"]));
            if ((initTable == true)) {
                if ((this.tableFootingMember != null)) {
                    this.tableFootingMember.InitVars();
                }
            }
            this.tableNode = ((NodeDataTable)(base.Tables["Node"]));
            if ((initTable == true)) {
                if ((this.tableNode != null)) {
                    this.tableNode.InitVars();
                }
            }
            this.tableLine3D = ((Line3DDataTable)(base.Tables["Line3D"]));
            if ((initTable == true)) {
                if ((this.tableLine3D != null)) {
                    this.tableLine3D.InitVars();
                }
            }
            this.tableStairCaseSLAB = ((StairCaseSLABDataTable)(base.Tables["StairCaseSLAB"]));
            if ((initTable == true)) {
                if ((this.tableStairCaseSLAB != null)) {
                    this.tableStairCaseSLAB.InitVars();
                }
            }
            this.tableClmWrostLoadCases = ((ClmWrostLoadCasesDataTable)(base.Tables["ClmWrostLoadCases"]));
            if ((initTable == true)) {
                if ((this.tableClmWrostLoadCases != null)) {
                    this.tableClmWrostLoadCases.InitVars();
                }
            }
            this.tableBmWrostLoadCases = ((BmWrostLoadCasesDataTable)(base.Tables["BmWrostLoadCases"]));
            if ((initTable == true)) {
                if ((this.tableBmWrostLoadCases != null)) {
                    this.tableBmWrostLoadCases.InitVars();
                }
            }
            this.tableDL = ((DLDataTable)(base.Tables["DL"]));
            if ((initTable == true)) {
                if ((this.tableDL != null)) {
                    this.tableDL.InitVars();
                }
            }
            this.tableLL = ((LLDataTable)(base.Tables["LL"]));
            if ((initTable == true)) {
                if ((this.tableLL != null)) {
                    this.tableLL.InitVars();
                }
            }
            this.tableWL = ((WLDataTable)(base.Tables["WL"]));
            if ((initTable == true)) {
                if ((this.tableWL != null)) {
                    this.tableWL.InitVars();
                }
            }
            this.tableEQ = ((EQDataTable)(base.Tables["EQ"]));
            if ((initTable == true)) {
                if ((this.tableEQ != null)) {
                    this.tableEQ.InitVars();
                }
            }
            this.tableClmAECDesign = ((ClmAECDesignDataTable)(base.Tables["ClmAECDesign"]));
            if ((initTable == true)) {
                if ((this.tableClmAECDesign != null)) {
                    this.tableClmAECDesign.InitVars();
                }
            }
            this.tableBeamDeflection = ((BeamDeflectionDataTable)(base.Tables["BeamDeflection"]));
            if ((initTable == true)) {
                if ((this.tableBeamDeflection != null)) {
                    this.tableBeamDeflection.InitVars();
                }
            }
            this.tableBmAECDesign = ((BmAECDesignDataTable)(base.Tables["BmAECDesign"]));
            if ((initTable == true)) {
                if ((this.tableBmAECDesign != null)) {
                    this.tableBmAECDesign.InitVars();
                }
            }
            this.tableBmAECDesignFinal = ((BmAECDesignFinalDataTable)(base.Tables["BmAECDesignFinal"]));
            if ((initTable == true)) {
                if ((this.tableBmAECDesignFinal != null)) {
                    this.tableBmAECDesignFinal.InitVars();
                }
            }
            this.relationFK_PLINE_COL = this.Relations["FK_PLINE_COL"];
            this.relationFK_FD_COL = this.Relations["FK_FD_COL"];
            this.relationFK_FD_BEAM = this.Relations["FK_FD_BEAM"];
            this.relationFK_FD_WALL = this.Relations["FK_FD_WALL"];
            this.relationFK_PLINE_SLAB = this.Relations["FK_PLINE_SLAB"];
            this.relationFK_FD_SLAB = this.Relations["FK_FD_SLAB"];
            this.relationFK_FD_Opens = this.Relations["FK_FD_Opens"];
            this.relationFK_ExtWall_Opens = this.Relations["FK_ExtWall_Opens"];
            this.relationFK_WALL_Opens = this.Relations["FK_WALL_Opens"];
            this.relationFK_FD_Steps = this.Relations["FK_FD_Steps"];
            this.relationFK_FD_ExtWall = this.Relations["FK_FD_ExtWall"];
            this.relationFK_PLINE_Excavation = this.Relations["FK_PLINE_Excavation"];
            this.relationFK_PLINE_PCC = this.Relations["FK_PLINE_PCC"];
            this.relationFK_PLINE_Footings = this.Relations["FK_PLINE_Footings"];
            this.relationFK_FD_CAPS = this.Relations["FK_FD_CAPS"];
            this.relationFK_PLINE_CAPS = this.Relations["FK_PLINE_CAPS"];
            this.relationFK_FD_StairCase = this.Relations["FK_FD_StairCase"];
            this.relationFK_LINE_RoofSlope = this.Relations["FK_LINE_RoofSlope"];
            this.relationFK_RoofVally_RoofSlope = this.Relations["FK_RoofVally_RoofSlope"];
            this.relationFK_PLINE_RoofVally = this.Relations["FK_PLINE_RoofVally"];
            this.relationFD_Ramp = this.Relations["FD_Ramp"];
            this.relationARC_Ramp = this.Relations["ARC_Ramp"];
            this.relationLINE_Ramp = this.Relations["LINE_Ramp"];
            this.relationFK_PLINE_RetainDiafrom = this.Relations["FK_PLINE_RetainDiafrom"];
            this.relationFK_PLINE_Piles = this.Relations["FK_PLINE_Piles"];
            this.relationFK_Diaphram_DiaphramOpen = this.Relations["FK_Diaphram_DiaphramOpen"];
            this.relationFK_PLINE_DiaphramOpen = this.Relations["FK_PLINE_DiaphramOpen"];
            this.relationFK_SplStairCase_Special = this.Relations["FK_SplStairCase_Special"];
            this.relationFK_PLINE_Special = this.Relations["FK_PLINE_Special"];
            this.relationFD_Special = this.Relations["FD_Special"];
            this.relationFK_ARC_Special = this.Relations["FK_ARC_Special"];
            this.relationFK_SContractor_Billing = this.Relations["FK_SContractor_Billing"];
            this.relationFK_LINE_Opening = this.Relations["FK_LINE_Opening"];
            this.relationFK_ARC_Opening = this.Relations["FK_ARC_Opening"];
            this.relationFK_PLINE_Railng = this.Relations["FK_PLINE_Railng"];
            this.relationFK_PLINE_PWall = this.Relations["FK_PLINE_PWall"];
            this.relationFK_Footings_FTBars = this.Relations["FK_Footings_FTBars"];
            this.relationFK_Footings_FTTies = this.Relations["FK_Footings_FTTies"];
            this.relationPLINE_StairCaseSLAB = this.Relations["PLINE_StairCaseSLAB"];
            this.relationFK_LINE_StairCase = this.Relations["FK_LINE_StairCase"];
            this.relationARC_StairCase = this.Relations["ARC_StairCase"];
            this.relationFD_SlabPits = this.Relations["FD_SlabPits"];
            this.relationSLAB_SlabPits = this.Relations["SLAB_SlabPits"];
            this.relationCOL_Bars = this.Relations["COL_Bars"];
            this.relationCOL_Ties = this.Relations["COL_Ties"];
            this.relationColBarTypes_Bars = this.Relations["ColBarTypes_Bars"];
            this.relationTieType_Ties = this.Relations["TieType_Ties"];
            this.relationTieHookType_Ties = this.Relations["TieHookType_Ties"];
            this.relationBEAM_BeamTies = this.Relations["BEAM_BeamTies"];
            this.relationTieHookType_BeamTies = this.Relations["TieHookType_BeamTies"];
            this.relationTieType_BeamTies = this.Relations["TieType_BeamTies"];
            this.relationBEAM_LINE = this.Relations["BEAM_LINE"];
            this.relationBEAM_BeamBars = this.Relations["BEAM_BeamBars"];
            this.relationSLAB_SlabBars = this.Relations["SLAB_SlabBars"];
            this.relationColBarPositions_Bars = this.Relations["ColBarPositions_Bars"];
            this.relationColBarPositions_FTBars = this.Relations["ColBarPositions_FTBars"];
            this.relationColBarTypes_FTBars = this.Relations["ColBarTypes_FTBars"];
            this.relationLINE_SlabPits = this.Relations["LINE_SlabPits"];
            this.relationLINE_SlabPits1 = this.Relations["LINE_SlabPits1"];
            this.relationLINE_SlabPits2 = this.Relations["LINE_SlabPits2"];
            this.relationLINE_SlabPits3 = this.Relations["LINE_SlabPits3"];
            this.relationSlabPits_SlabPitBars = this.Relations["SlabPits_SlabPitBars"];
            this.relationColStartNode = this.Relations["ColStartNode"];
            this.relationColEndNode = this.Relations["ColEndNode"];
            this.relationBeamStartNode = this.Relations["BeamStartNode"];
            this.relationBeamEndNode = this.Relations["BeamEndNode"];
            this.relationPLINE_Nodes = this.Relations["PLINE_Nodes"];
            this.relationBEAM_BeamMember = this.Relations["BEAM_BeamMember"];
            this.relationCOL_ColumnMember = this.Relations["COL_ColumnMember"];
            this.relationSlabPits_DesignSpacing = this.Relations["SlabPits_DesignSpacing"];
            this.relationSlabPits_FinalDetailingR = this.Relations["SlabPits_FinalDetailingR"];
            this.relationSlabPits_FinalDetailingB = this.Relations["SlabPits_FinalDetailingB"];
            this.relationSlabPits_FinalDetailingF = this.Relations["SlabPits_FinalDetailingF"];
            this.relationSlabPits_FinalDetailingL = this.Relations["SlabPits_FinalDetailingL"];
            this.relationRebarShapes_Lugs = this.Relations["RebarShapes_Lugs"];
            this.relationFinalDetailingL_BarMark = this.Relations["FinalDetailingL_BarMark"];
            this.relationColumnMember_COLDesignForces = this.Relations["ColumnMember_COLDesignForces"];
            this.relationColumnMember_COLSectionRFDetails = this.Relations["ColumnMember_COLSectionRFDetails"];
            this.relationBeamMember_BeamShearDesignResults = this.Relations["BeamMember_BeamShearDesignResults"];
            this.relationBeamMember_BeamFinalDetailing = this.Relations["BeamMember_BeamFinalDetailing"];
            this.relationBeamMember_FD = this.Relations["BeamMember_FD"];
            this.relationBEAM_BeamFinalDetailing = this.Relations["BEAM_BeamFinalDetailing"];
            this.relationFD_COLDesignForces = this.Relations["FD_COLDesignForces"];
            this.relationCOL_COLDesignForces = this.Relations["COL_COLDesignForces"];
            this.relationFD_COLSectionRFDetails = this.Relations["FD_COLSectionRFDetails"];
            this.relationCOL_COLSectionRFDetails = this.Relations["COL_COLSectionRFDetails"];
            this.relationFinalDetailingB_BarMark = this.Relations["FinalDetailingB_BarMark"];
            this.relationFinalDetailingF_BarMark = this.Relations["FinalDetailingF_BarMark"];
            this.relationFinalDetailingR_BarMark = this.Relations["FinalDetailingR_BarMark"];
            this.relationFD_DesignSpacing = this.Relations["FD_DesignSpacing"];
            this.relationFD_FinalDetailingL = this.Relations["FD_FinalDetailingL"];
            this.relationFD_FinalDetailingB = this.Relations["FD_FinalDetailingB"];
            this.relationFD_FinalDetailingR = this.Relations["FD_FinalDetailingR"];
            this.relationFD_FinalDetailingF = this.Relations["FD_FinalDetailingF"];
            this.relationFootingMember_FootingMemberForces = this.Relations["FootingMember_FootingMemberForces"];
            this.relationFootingMember_FootingDesign = this.Relations["FootingMember_FootingDesign"];
            this.relationFootings_FootingMember = this.Relations["Footings_FootingMember"];
            this.relationFootingMember_FootingDetailing = this.Relations["FootingMember_FootingDetailing"];
            this.relationStairCaseSLAB_StairCase = this.Relations["StairCaseSLAB_StairCase"];
            this.relationFD_StairCaseSLAB = this.Relations["FD_StairCaseSLAB"];
            this.relationFootings_FootingDetailing = this.Relations["Footings_FootingDetailing"];
            this.relationColumnMember_ClmWrostLoadCases = this.Relations["ColumnMember_ClmWrostLoadCases"];
            this.relationBeamMember_BmWrostLoadCases = this.Relations["BeamMember_BmWrostLoadCases"];
            this.relationColumnMember_ClmAECDesign = this.Relations["ColumnMember_ClmAECDesign"];
            this.relationBeamMember_BeamDeflection = this.Relations["BeamMember_BeamDeflection"];
            this.relationBeamMember_BmAECDesign = this.Relations["BeamMember_BmAECDesign"];
            this.relationBeamMember_BmAECDesignFinal = this.Relations["BeamMember_BmAECDesignFinal"];
            this.relationFD_BmAECDesignFinal = this.Relations["FD_BmAECDesignFinal"];
            this.relationBEAM_BmAECDesignFinal = this.Relations["BEAM_BmAECDesignFinal"];
            this.relationFD_ClmAECDesign = this.Relations["FD_ClmAECDesign"];
        }
    }
}
#pragma warning restore 1591
