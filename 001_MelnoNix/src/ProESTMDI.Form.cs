/*
 * Builds the program's main MDI window. The constructor publishes the instance in ME, loads
 * options, creates every menu, toolbar and status control through InitializeComponent, and then
 * loads the rebar lookup data and the recent-project list. Each menu item's Click event is wired
 * to a handler of this partial class. The two handlers at the end open child windows inside this
 * form, which works because the form is an MDI container. The background workers and the help
 * provider are also created and wired in InitializeComponent, and Dispose releases the components
 * container along with the base form.
 */
namespace MelnoNix
{
    /// <summary>
    /// The main window's form part: constructor, controls and InitializeComponent. The menu
    /// handlers live in the other ProESTMDI pieces; each item is named after its handler
    /// (tsmProjectClose_Click -> tsmProjectClose).
    /// </summary>
    public partial class ProESTMDI : System.Windows.Forms.Form
    {
        /// <summary>
        /// The one main window, for the forms and classes that reach it statically.
        /// </summary>
        public static ProESTMDI ME;

        /// <summary>
        /// The start: the options and an empty building, the lookup rows, the recent projects;
        /// the program's start then opens a project given on the command line or shows the start
        /// page (LoadAtStart).
        /// </summary>
        public ProESTMDI()
        {
            // This runs before the three loads below, so anything they call, or any form they
            // create, that reaches the window through ProESTMDI.ME gets this instance. A second
            // construction would overwrite the field, and nothing here clears it when the form
            // closes.
            ME = this;
            // This runs before InitializeComponent, so every control field is still null at this
            // point. Whatever LoadOptions does must not reach the menus, toolbars or status strip.
            LoadOptions();
            // This creates and wires all controls. The two calls after it therefore run with every
            // menu item and toolbar already in place.
            InitializeComponent();
            LoadReBarTypesData();
            // This is called after tsmProjectRecentFiles exists. InitializeComponent gives that
            // item a caption but no children and no Click handler, so its entries have to be added
            // after this point.
            BindRecentProjects();
        }

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // disposing is false when Dispose is reached from the finalizer, and managed objects
            // must not be touched on that path. components is null if InitializeComponent never
            // ran.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // This always runs, even when components is null, so the base Form still releases its
            // window handle and child controls.
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.menuStrip = new System.Windows.Forms.MenuStrip();
            this.tsmProject = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectNew = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectNewPreparedDWG = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectNewImportFromDXF = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmImportFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmProjectRecentFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectOpenContainingFolder = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectClose = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.dXFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.allToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmProjectOptions = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmProjectMailInfo = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembers = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersColumnCapitals = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersOuterWalls = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersWalls = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersOpenings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmMembersAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddFooting = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddBeam = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddWall = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.addColumnToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.generalColumnsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.slantedColumnsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.architecturalColumnsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.taperedColumnsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addColumncapsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.extraBeamsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.extraWallsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addSlabToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addStaircaseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addHelicalstaircaseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addRampToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addDiapharmRetWallToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addRetaingWallToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addPilesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addOpenExcavationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addRoofToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addRailingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addStailcaseRailingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addSlabRailingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addParapetWallToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmMembersAddOpening = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelParapetWalls = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmMembersCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.controlToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.controlUpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.controlAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteOverlappingLinesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.foundationLevelManagerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModel = new System.Windows.Forms.ToolStripMenuItem();
            this.allToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.activeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.foundationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pCCToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.footingsToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.footingExcavationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pilesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.diaphramToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoriesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.generalColumnsToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.slantedColumnsToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.architecturalColumnsToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.allColumnsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelColumnCaps = new System.Windows.Forms.ToolStripMenuItem();
            this.tsColCap3D = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoreysToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoriesToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelWalls = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoriesToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelSlabs = new System.Windows.Forms.ToolStripMenuItem();
            this.activeToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoriesToolStripMenuItem4 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelStairCases = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoriesToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            this.helicalToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelRamps = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem4 = new System.Windows.Forms.ToolStripMenuItem();
            this.activeStoreyToolStripMenuItem5 = new System.Windows.Forms.ToolStripMenuItem();
            this.allStoreysToolStripMenuItem5 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelRoofs = new System.Windows.Forms.ToolStripMenuItem();
            this.roofToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.roofToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.addRoofToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.railingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.dEnableToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDetailing = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailing = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingFootingsPlanView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingFootingsCrossSection = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingColumnsCurrentColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingColumnsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingColumnsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingBeamsCurrentBeam = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingBeamsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingBeamsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingSlabCurrentPanel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingSlabCurrentSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingSlabCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingSlabAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.testToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCasePlanView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCasePlanViewCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCasePlanViewAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCaseCrossSectionView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm2DDetailingStairCaseCrossSectionViewAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailing = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingFootingsCurrentFooting = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingFootingsAllFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelingColumnsCurrentColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelingColumnsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DModelingColumnsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingBeamsCurrentBeam = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingBeamsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingBeamsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingSlabs = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingSlabsCurrentPanel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingSlabsCurrentSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingSlabsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingSlabsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingStairCaseCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DDetailingStairCaseAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBS = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSFootingsCurrentFooting = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSFootingsAllFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSColumnsCurrentColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSColumnsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSColumnsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSBeamsCurrentBeam = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSBeamsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSBeamsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSSlabs = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSSlabsCurrentPanel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSSlabsCurrentSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSSlabsCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSSlabsAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSStairCases = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSStairCasesCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmBBSStairCasesAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesign = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignSlabCurrentPanel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignSlabCurrentSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignSlabCurrentFloor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignSlabAllFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmDesignStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.form1ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAnalysis = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAnalysisExportToStaad = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAnalysisImportFromStaad = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmReports = new System.Windows.Forms.ToolStripMenuItem();
            this.quantityBasedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.voToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.shutteringToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reinforcementToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.summaryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.summeryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.publishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.billingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cPWDToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator12 = new System.Windows.Forms.ToolStripSeparator();
            this.contractorDetailsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecifications = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsGeneral = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsSlabs = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsStairCase = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsMaterails = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsGeometryLimitations = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsColorsAndSolids = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsBarShapes = new System.Windows.Forms.ToolStripMenuItem();
            this.dDToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator13 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmSpecificationsLoadings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsLiveLoadings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsLiveLoadingsFloors = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsLiveLoadingsRoofs = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsLiveLoadingsParapets = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsDeadLoadings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsLoadingsDeadLoadingsStores = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator14 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmSpecificationsSpecifications = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSpecificationsDefaults = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmView3DView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmReportsRailingImages = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmViewToolBars = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmViewToolBarProject = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmViewToolBarStoreyData = new System.Windows.Forms.ToolStripMenuItem();
            this.draw3DToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolsMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.optionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.refLinesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.windowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.startUpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmHelp = new System.Windows.Forms.ToolStripMenuItem();
            this.contentsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.indexToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tutorialsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator15 = new System.Windows.Forms.ToolStripSeparator();
            this.licenseAgreementToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.feedbackToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.updateNowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator16 = new System.Windows.Forms.ToolStripSeparator();
            this.aboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tbProject = new System.Windows.Forms.ToolStrip();
            this.helpToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.tbStoreyData = new System.Windows.Forms.ToolStrip();
            this.tbDraw3D = new System.Windows.Forms.ToolStrip();
            this.statusStrip = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripProgressBar = new System.Windows.Forms.ToolStripProgressBar();
            this.hpProEST = new System.Windows.Forms.HelpProvider();
            this.bgACADLoad = new System.ComponentModel.BackgroundWorker();
            this.bgFootings = new System.ComponentModel.BackgroundWorker();
            this.bgFormLoad = new System.ComponentModel.BackgroundWorker();
            this.bgTerrian = new System.ComponentModel.BackgroundWorker();
            this.menuStrip.SuspendLayout();
            this.tbProject.SuspendLayout();
            this.statusStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip
            // 
            this.menuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmProject,
            this.tsmMembers,
            this.tsm3DModel,
            this.tsmDetailing,
            this.tsmBBS,
            this.tsmDesign,
            this.tsmAnalysis,
            this.tsmReports,
            this.tsmSpecifications,
            this.tsmView,
            this.toolsMenu,
            this.windowToolStripMenuItem,
            this.tsmHelp});
            this.menuStrip.Location = new System.Drawing.Point(0, 0);
            this.menuStrip.MdiWindowListItem = this.windowToolStripMenuItem;
            this.menuStrip.Name = "menuStrip";
            this.menuStrip.Size = new System.Drawing.Size(1024, 24);
            this.menuStrip.TabIndex = 0;
            this.menuStrip.Text = "menuStrip";
            // 
            // tsmProject
            // 
            this.tsmProject.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmProjectNew,
            this.tsmImportFiles,
            this.toolStripSeparator1,
            this.tsmProjectRecentFiles,
            this.tsmProjectOpenContainingFolder,
            this.tsmProjectClose,
            this.toolStripSeparator2,
            this.dXFToolStripMenuItem,
            this.toolStripSeparator3,
            this.tsmProjectOptions,
            this.tsmProjectMailInfo});
            this.tsmProject.Name = "tsmProject";
            this.tsmProject.Text = "&Project";
            // 
            // tsmProjectNew
            // 
            this.tsmProjectNew.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmProjectNewPreparedDWG,
            this.tsmProjectNewImportFromDXF});
            this.tsmProjectNew.Name = "tsmProjectNew";
            this.tsmProjectNew.Text = "&New";
            // 
            // tsmProjectNewPreparedDWG
            // 
            this.tsmProjectNewPreparedDWG.Name = "tsmProjectNewPreparedDWG";
            this.tsmProjectNewPreparedDWG.Click += new System.EventHandler(this.tsmProjectNewPreparedDWG_Click);
            this.tsmProjectNewPreparedDWG.Text = "From Prepared &DWG...";
            // 
            // tsmProjectNewImportFromDXF
            // 
            this.tsmProjectNewImportFromDXF.Name = "tsmProjectNewImportFromDXF";
            this.tsmProjectNewImportFromDXF.Click += new System.EventHandler(this.tsmProjectNewImportFromDXF_Click);
            this.tsmProjectNewImportFromDXF.Text = "Import from D&XF...";
            // 
            // tsmImportFiles
            // 
            this.tsmImportFiles.Name = "tsmImportFiles";
            this.tsmImportFiles.Click += new System.EventHandler(this.tsmImportFiles_Click);
            this.tsmImportFiles.Text = "&Import Files...";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // tsmProjectRecentFiles
            // 
            this.tsmProjectRecentFiles.Name = "tsmProjectRecentFiles";
            this.tsmProjectRecentFiles.Text = "&Recent Projects";
            // 
            // tsmProjectOpenContainingFolder
            // 
            this.tsmProjectOpenContainingFolder.Name = "tsmProjectOpenContainingFolder";
            this.tsmProjectOpenContainingFolder.Click += new System.EventHandler(this.tsmProjectOpenContainingFolder_Click);
            this.tsmProjectOpenContainingFolder.Text = "Open Containing &Folder";
            // 
            // tsmProjectClose
            // 
            this.tsmProjectClose.Name = "tsmProjectClose";
            this.tsmProjectClose.Click += new System.EventHandler(this.tsmProjectClose_Click);
            this.tsmProjectClose.Text = "&Close";
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            // 
            // dXFToolStripMenuItem
            // 
            this.dXFToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.allToolStripMenuItem1});
            this.dXFToolStripMenuItem.Name = "dXFToolStripMenuItem";
            this.dXFToolStripMenuItem.Click += new System.EventHandler(this.dXFToolStripMenuItem_Click);
            this.dXFToolStripMenuItem.Text = "DXF";
            // 
            // allToolStripMenuItem1
            // 
            this.allToolStripMenuItem1.Name = "allToolStripMenuItem1";
            this.allToolStripMenuItem1.Click += new System.EventHandler(this.allToolStripMenuItem1_Click);
            this.allToolStripMenuItem1.Text = "All";
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            // 
            // tsmProjectOptions
            // 
            this.tsmProjectOptions.Name = "tsmProjectOptions";
            this.tsmProjectOptions.Click += new System.EventHandler(this.tsmProjectOptions_Click);
            this.tsmProjectOptions.Text = "&Options...";
            // 
            // tsmProjectMailInfo
            // 
            this.tsmProjectMailInfo.Name = "tsmProjectMailInfo";
            this.tsmProjectMailInfo.Click += new System.EventHandler(this.tsmProjectMailInfo_Click);
            this.tsmProjectMailInfo.Text = "&Mail Info...";
            // 
            // tsmMembers
            // 
            this.tsmMembers.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmMembersFootings,
            this.tsmMembersColumns,
            this.tsmMembersColumnCapitals,
            this.tsmMembersBeams,
            this.tsmMembersOuterWalls,
            this.tsmMembersWalls,
            this.tsmMembersOpenings,
            this.tsmMembersSlab,
            this.tsmMembersStairCase,
            this.toolStripSeparator4,
            this.tsmMembersAdd,
            this.addColumnToolStripMenuItem,
            this.addColumncapsToolStripMenuItem,
            this.extraBeamsToolStripMenuItem,
            this.extraWallsToolStripMenuItem,
            this.addSlabToolStripMenuItem,
            this.addStaircaseToolStripMenuItem,
            this.addHelicalstaircaseToolStripMenuItem,
            this.addRampToolStripMenuItem,
            this.addDiapharmRetWallToolStripMenuItem,
            this.addRetaingWallToolStripMenuItem,
            this.addPilesToolStripMenuItem,
            this.addOpenExcavationToolStripMenuItem,
            this.addRoofToolStripMenuItem,
            this.addRailingToolStripMenuItem,
            this.addStailcaseRailingToolStripMenuItem,
            this.addSlabRailingToolStripMenuItem,
            this.addParapetWallToolStripMenuItem,
            this.toolStripSeparator5,
            this.tsmMembersCopy,
            this.deleteOverlappingLinesToolStripMenuItem,
            this.foundationLevelManagerToolStripMenuItem});
            this.tsmMembers.Name = "tsmMembers";
            this.tsmMembers.Text = "&Members";
            // 
            // tsmMembersFootings
            // 
            this.tsmMembersFootings.Name = "tsmMembersFootings";
            this.tsmMembersFootings.Click += new System.EventHandler(this.tsmMembersFootings_Click);
            this.tsmMembersFootings.Text = "&Footings";
            // 
            // tsmMembersColumns
            // 
            this.tsmMembersColumns.Name = "tsmMembersColumns";
            this.tsmMembersColumns.Click += new System.EventHandler(this.tsmMembersColumns_Click);
            this.tsmMembersColumns.Text = "&Columns";
            // 
            // tsmMembersColumnCapitals
            // 
            this.tsmMembersColumnCapitals.Name = "tsmMembersColumnCapitals";
            this.tsmMembersColumnCapitals.Click += new System.EventHandler(this.tsmMembersColumnCapitals_Click);
            this.tsmMembersColumnCapitals.Text = "Column Ca&pitals";
            // 
            // tsmMembersBeams
            // 
            this.tsmMembersBeams.Name = "tsmMembersBeams";
            this.tsmMembersBeams.Click += new System.EventHandler(this.tsmMembersBeams_Click);
            this.tsmMembersBeams.Text = "&Beams";
            // 
            // tsmMembersOuterWalls
            // 
            this.tsmMembersOuterWalls.Name = "tsmMembersOuterWalls";
            this.tsmMembersOuterWalls.Click += new System.EventHandler(this.tsmMembersOuterWalls_Click);
            this.tsmMembersOuterWalls.Text = "&Outer Walls";
            // 
            // tsmMembersWalls
            // 
            this.tsmMembersWalls.Name = "tsmMembersWalls";
            this.tsmMembersWalls.Click += new System.EventHandler(this.tsmMembersWalls_Click);
            this.tsmMembersWalls.Text = "&Walls";
            // 
            // tsmMembersOpenings
            // 
            this.tsmMembersOpenings.Name = "tsmMembersOpenings";
            this.tsmMembersOpenings.Click += new System.EventHandler(this.tsmMembersOpenings_Click);
            this.tsmMembersOpenings.Text = "O&penings";
            // 
            // tsmMembersSlab
            // 
            this.tsmMembersSlab.Name = "tsmMembersSlab";
            this.tsmMembersSlab.Click += new System.EventHandler(this.tsmMembersSlab_Click);
            this.tsmMembersSlab.Text = "&Slab";
            // 
            // tsmMembersStairCase
            // 
            this.tsmMembersStairCase.Name = "tsmMembersStairCase";
            this.tsmMembersStairCase.Click += new System.EventHandler(this.tsmMembersStairCase_Click);
            this.tsmMembersStairCase.Text = "S&taircase";
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            // 
            // tsmMembersAdd
            // 
            this.tsmMembersAdd.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmMembersAddColumn,
            this.tsmMembersAddFooting,
            this.tsmMembersAddBeam,
            this.tsmMembersAddWall,
            this.tsmMembersAddSlab,
            this.tsmMembersAddStairCase,
            this.tsmMembersAddOpening});
            this.tsmMembersAdd.Name = "tsmMembersAdd";
            this.tsmMembersAdd.Text = "&Add";
            // 
            // tsmMembersAddColumn
            // 
            this.tsmMembersAddColumn.Name = "tsmMembersAddColumn";
            this.tsmMembersAddColumn.Click += new System.EventHandler(this.tsmMembersAddColumn_Click);
            this.tsmMembersAddColumn.Text = "Column";
            // 
            // tsmMembersAddFooting
            // 
            this.tsmMembersAddFooting.Name = "tsmMembersAddFooting";
            this.tsmMembersAddFooting.Click += new System.EventHandler(this.tsmMembersAddFooting_Click);
            this.tsmMembersAddFooting.Text = "Footing";
            // 
            // tsmMembersAddBeam
            // 
            this.tsmMembersAddBeam.Name = "tsmMembersAddBeam";
            this.tsmMembersAddBeam.Click += new System.EventHandler(this.tsmMembersAddBeam_Click);
            this.tsmMembersAddBeam.Text = "Beam";
            // 
            // tsmMembersAddWall
            // 
            this.tsmMembersAddWall.Name = "tsmMembersAddWall";
            this.tsmMembersAddWall.Click += new System.EventHandler(this.tsmMembersAddWall_Click);
            this.tsmMembersAddWall.Text = "Wall";
            // 
            // tsmMembersAddSlab
            // 
            this.tsmMembersAddSlab.Name = "tsmMembersAddSlab";
            this.tsmMembersAddSlab.Click += new System.EventHandler(this.tsmMembersAddSlab_Click);
            this.tsmMembersAddSlab.Text = "Slab";
            // 
            // tsmMembersAddStairCase
            // 
            this.tsmMembersAddStairCase.Name = "tsmMembersAddStairCase";
            this.tsmMembersAddStairCase.Click += new System.EventHandler(this.tsmMembersAddStairCase_Click);
            this.tsmMembersAddStairCase.Text = "Staircase";
            // 
            // tsmMembersAddOpening
            // 
            this.tsmMembersAddOpening.Name = "tsmMembersAddOpening";
            this.tsmMembersAddOpening.Click += new System.EventHandler(this.tsmMembersAddOpening_Click);
            this.tsmMembersAddOpening.Text = "Openings";
            // 
            // addColumnToolStripMenuItem
            // 
            this.addColumnToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.generalColumnsToolStripMenuItem,
            this.slantedColumnsToolStripMenuItem,
            this.architecturalColumnsToolStripMenuItem,
            this.taperedColumnsToolStripMenuItem});
            this.addColumnToolStripMenuItem.Name = "addColumnToolStripMenuItem";
            this.addColumnToolStripMenuItem.Click += new System.EventHandler(this.addColumnToolStripMenuItem_Click);
            this.addColumnToolStripMenuItem.Text = "Add Column";
            // 
            // generalColumnsToolStripMenuItem
            // 
            this.generalColumnsToolStripMenuItem.Name = "generalColumnsToolStripMenuItem";
            this.generalColumnsToolStripMenuItem.Click += new System.EventHandler(this.generalColumnsToolStripMenuItem_Click);
            this.generalColumnsToolStripMenuItem.Text = "General Columns";
            // 
            // slantedColumnsToolStripMenuItem
            // 
            this.slantedColumnsToolStripMenuItem.Name = "slantedColumnsToolStripMenuItem";
            this.slantedColumnsToolStripMenuItem.Click += new System.EventHandler(this.slantedColumnsToolStripMenuItem_Click);
            this.slantedColumnsToolStripMenuItem.Text = "Slanted Columns";
            // 
            // architecturalColumnsToolStripMenuItem
            // 
            this.architecturalColumnsToolStripMenuItem.Name = "architecturalColumnsToolStripMenuItem";
            this.architecturalColumnsToolStripMenuItem.Click += new System.EventHandler(this.architecturalColumnsToolStripMenuItem_Click);
            this.architecturalColumnsToolStripMenuItem.Text = "Architectural Columns";
            // 
            // taperedColumnsToolStripMenuItem
            // 
            this.taperedColumnsToolStripMenuItem.Name = "taperedColumnsToolStripMenuItem";
            this.taperedColumnsToolStripMenuItem.Click += new System.EventHandler(this.taperedColumnsToolStripMenuItem_Click);
            this.taperedColumnsToolStripMenuItem.Text = "Tapered Columns";
            // 
            // addColumncapsToolStripMenuItem
            // 
            this.addColumncapsToolStripMenuItem.Name = "addColumncapsToolStripMenuItem";
            this.addColumncapsToolStripMenuItem.Click += new System.EventHandler(this.addColumncapsToolStripMenuItem_Click);
            this.addColumncapsToolStripMenuItem.Text = "Add Column Caps";
            // 
            // extraBeamsToolStripMenuItem
            // 
            this.extraBeamsToolStripMenuItem.Name = "extraBeamsToolStripMenuItem";
            this.extraBeamsToolStripMenuItem.Click += new System.EventHandler(this.extraBeamsToolStripMenuItem_Click);
            this.extraBeamsToolStripMenuItem.Text = "Extra Beams";
            // 
            // extraWallsToolStripMenuItem
            // 
            this.extraWallsToolStripMenuItem.Name = "extraWallsToolStripMenuItem";
            this.extraWallsToolStripMenuItem.Click += new System.EventHandler(this.extraWallsToolStripMenuItem_Click);
            this.extraWallsToolStripMenuItem.Text = "Extra Walls";
            // 
            // addSlabToolStripMenuItem
            // 
            this.addSlabToolStripMenuItem.Name = "addSlabToolStripMenuItem";
            this.addSlabToolStripMenuItem.Click += new System.EventHandler(this.addSlabToolStripMenuItem_Click);
            this.addSlabToolStripMenuItem.Text = "Add Slab";
            // 
            // addStaircaseToolStripMenuItem
            // 
            this.addStaircaseToolStripMenuItem.Name = "addStaircaseToolStripMenuItem";
            this.addStaircaseToolStripMenuItem.Click += new System.EventHandler(this.addStaircaseToolStripMenuItem_Click);
            this.addStaircaseToolStripMenuItem.Text = "Add Staircase";
            // 
            // addHelicalstaircaseToolStripMenuItem
            // 
            this.addHelicalstaircaseToolStripMenuItem.Name = "addHelicalstaircaseToolStripMenuItem";
            this.addHelicalstaircaseToolStripMenuItem.Click += new System.EventHandler(this.addHelicalstaircaseToolStripMenuItem_Click);
            this.addHelicalstaircaseToolStripMenuItem.Text = "Add Helical Staircase";
            // 
            // addRampToolStripMenuItem
            // 
            this.addRampToolStripMenuItem.Name = "addRampToolStripMenuItem";
            this.addRampToolStripMenuItem.Click += new System.EventHandler(this.addRampToolStripMenuItem_Click);
            this.addRampToolStripMenuItem.Text = "Add Ramp...";
            // 
            // addDiapharmRetWallToolStripMenuItem
            // 
            this.addDiapharmRetWallToolStripMenuItem.Name = "addDiapharmRetWallToolStripMenuItem";
            this.addDiapharmRetWallToolStripMenuItem.Click += new System.EventHandler(this.addDiapharmRetWallToolStripMenuItem_Click);
            this.addDiapharmRetWallToolStripMenuItem.Text = "Add Diaphragm Wall";
            // 
            // addRetaingWallToolStripMenuItem
            // 
            this.addRetaingWallToolStripMenuItem.Name = "addRetaingWallToolStripMenuItem";
            this.addRetaingWallToolStripMenuItem.Click += new System.EventHandler(this.addRetaingWallToolStripMenuItem_Click);
            this.addRetaingWallToolStripMenuItem.Text = "Add Retaining Wall";
            // 
            // addPilesToolStripMenuItem
            // 
            this.addPilesToolStripMenuItem.Name = "addPilesToolStripMenuItem";
            this.addPilesToolStripMenuItem.Click += new System.EventHandler(this.addPilesToolStripMenuItem_Click);
            this.addPilesToolStripMenuItem.Text = "Add Piles";
            // 
            // addOpenExcavationToolStripMenuItem
            // 
            this.addOpenExcavationToolStripMenuItem.Name = "addOpenExcavationToolStripMenuItem";
            this.addOpenExcavationToolStripMenuItem.Click += new System.EventHandler(this.addOpenExcavationToolStripMenuItem_Click);
            this.addOpenExcavationToolStripMenuItem.Text = "Add Open Excavation";
            // 
            // addRoofToolStripMenuItem
            // 
            this.addRoofToolStripMenuItem.Name = "addRoofToolStripMenuItem";
            this.addRoofToolStripMenuItem.Click += new System.EventHandler(this.addRoofToolStripMenuItem_Click);
            this.addRoofToolStripMenuItem.Text = "Add Roof";
            // 
            // addRailingToolStripMenuItem
            // 
            this.addRailingToolStripMenuItem.Name = "addRailingToolStripMenuItem";
            this.addRailingToolStripMenuItem.Click += new System.EventHandler(this.addRailingToolStripMenuItem_Click);
            this.addRailingToolStripMenuItem.Text = "Add Railing";
            // 
            // addStailcaseRailingToolStripMenuItem
            // 
            this.addStailcaseRailingToolStripMenuItem.Name = "addStailcaseRailingToolStripMenuItem";
            this.addStailcaseRailingToolStripMenuItem.Click += new System.EventHandler(this.addStailcaseRailingToolStripMenuItem_Click);
            this.addStailcaseRailingToolStripMenuItem.Text = "Add Staircase Railing";
            // 
            // addSlabRailingToolStripMenuItem
            // 
            this.addSlabRailingToolStripMenuItem.Name = "addSlabRailingToolStripMenuItem";
            this.addSlabRailingToolStripMenuItem.Click += new System.EventHandler(this.addSlabRailingToolStripMenuItem_Click);
            this.addSlabRailingToolStripMenuItem.Text = "Add Slab Railing";
            // 
            // addParapetWallToolStripMenuItem
            // 
            this.addParapetWallToolStripMenuItem.Name = "addParapetWallToolStripMenuItem";
            this.addParapetWallToolStripMenuItem.Click += new System.EventHandler(this.addParapetWallToolStripMenuItem_Click);
            this.addParapetWallToolStripMenuItem.Text = "Add Parapet Wall";
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            // 
            // tsmMembersCopy
            // 
            this.tsmMembersCopy.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.controlToolStripMenuItem,
            this.controlUpToolStripMenuItem,
            this.controlAllToolStripMenuItem});
            this.tsmMembersCopy.Name = "tsmMembersCopy";
            this.tsmMembersCopy.Text = "Cop&y Storey Data";
            // 
            // controlToolStripMenuItem
            // 
            this.controlToolStripMenuItem.Name = "controlToolStripMenuItem";
            this.controlToolStripMenuItem.Click += new System.EventHandler(this.controlToolStripMenuItem_Click);
            this.controlToolStripMenuItem.Text = "Copy &Down";
            // 
            // controlUpToolStripMenuItem
            // 
            this.controlUpToolStripMenuItem.Name = "controlUpToolStripMenuItem";
            this.controlUpToolStripMenuItem.Click += new System.EventHandler(this.controlUpToolStripMenuItem_Click);
            this.controlUpToolStripMenuItem.Text = "Copy &Up";
            // 
            // controlAllToolStripMenuItem
            // 
            this.controlAllToolStripMenuItem.Name = "controlAllToolStripMenuItem";
            this.controlAllToolStripMenuItem.Click += new System.EventHandler(this.controlAllToolStripMenuItem_Click);
            this.controlAllToolStripMenuItem.Text = "Copy to &All";
            // 
            // deleteOverlappingLinesToolStripMenuItem
            // 
            this.deleteOverlappingLinesToolStripMenuItem.Name = "deleteOverlappingLinesToolStripMenuItem";
            this.deleteOverlappingLinesToolStripMenuItem.Click += new System.EventHandler(this.deleteOverlappingLinesToolStripMenuItem_Click);
            this.deleteOverlappingLinesToolStripMenuItem.Text = "Delete Overlapping Lines";
            // 
            // foundationLevelManagerToolStripMenuItem
            // 
            this.foundationLevelManagerToolStripMenuItem.Name = "foundationLevelManagerToolStripMenuItem";
            this.foundationLevelManagerToolStripMenuItem.Click += new System.EventHandler(this.foundationLevelManagerToolStripMenuItem_Click);
            this.foundationLevelManagerToolStripMenuItem.Text = "Foundation Level Manager...";
            // 
            // tsm3DModel
            // 
            this.tsm3DModel.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.allToolStripMenuItem,
            this.activeToolStripMenuItem,
            this.toolStripSeparator6,
            this.foundationToolStripMenuItem,
            this.pCCToolStripMenuItem,
            this.footingsToolStripMenuItem1,
            this.footingExcavationToolStripMenuItem,
            this.pilesToolStripMenuItem,
            this.diaphramToolStripMenuItem,
            this.tsm3DModelColumns,
            this.tsm3DModelColumnCaps,
            this.tsm3DModelBeams,
            this.tsm3DModelWalls,
            this.tsm3DModelSlabs,
            this.tsm3DModelStairCases,
            this.tsm3DModelRamps,
            this.tsm3DModelRoofs,
            this.tsm3DModelParapetWalls,
            this.railingToolStripMenuItem,
            this.toolStripSeparator8,
            this.dEnableToolStripMenuItem});
            this.tsm3DModel.Name = "tsm3DModel";
            this.tsm3DModel.Text = "3&D Model";
            // 
            // allToolStripMenuItem
            // 
            this.allToolStripMenuItem.Name = "allToolStripMenuItem";
            this.allToolStripMenuItem.Click += new System.EventHandler(this.allToolStripMenuItem_Click);
            this.allToolStripMenuItem.Text = "Whole &Building";
            // 
            // activeToolStripMenuItem
            // 
            this.activeToolStripMenuItem.Name = "activeToolStripMenuItem";
            this.activeToolStripMenuItem.Click += new System.EventHandler(this.activeToolStripMenuItem_Click);
            this.activeToolStripMenuItem.Text = "Active &Storey";
            // 
            // toolStripSeparator6
            // 
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            // 
            // foundationToolStripMenuItem
            // 
            this.foundationToolStripMenuItem.Name = "foundationToolStripMenuItem";
            this.foundationToolStripMenuItem.Click += new System.EventHandler(this.foundationToolStripMenuItem_Click);
            this.foundationToolStripMenuItem.Text = "&Foundation";
            // 
            // pCCToolStripMenuItem
            // 
            this.pCCToolStripMenuItem.Name = "pCCToolStripMenuItem";
            this.pCCToolStripMenuItem.Click += new System.EventHandler(this.pCCToolStripMenuItem_Click);
            this.pCCToolStripMenuItem.Text = "&PCC";
            // 
            // footingsToolStripMenuItem1
            // 
            this.footingsToolStripMenuItem1.Name = "footingsToolStripMenuItem1";
            this.footingsToolStripMenuItem1.Click += new System.EventHandler(this.footingsToolStripMenuItem1_Click);
            this.footingsToolStripMenuItem1.Text = "F&ootings";
            // 
            // footingExcavationToolStripMenuItem
            // 
            this.footingExcavationToolStripMenuItem.Name = "footingExcavationToolStripMenuItem";
            this.footingExcavationToolStripMenuItem.Click += new System.EventHandler(this.footingExcavationToolStripMenuItem_Click);
            this.footingExcavationToolStripMenuItem.Text = "Footing &Excavation";
            // 
            // pilesToolStripMenuItem
            // 
            this.pilesToolStripMenuItem.Name = "pilesToolStripMenuItem";
            this.pilesToolStripMenuItem.Click += new System.EventHandler(this.pilesToolStripMenuItem_Click);
            this.pilesToolStripMenuItem.Text = "P&iles";
            // 
            // diaphramToolStripMenuItem
            // 
            this.diaphramToolStripMenuItem.Name = "diaphramToolStripMenuItem";
            this.diaphramToolStripMenuItem.Click += new System.EventHandler(this.diaphramToolStripMenuItem_Click);
            this.diaphramToolStripMenuItem.Text = "&Diaphragm Walls";
            // 
            // tsm3DModelColumns
            // 
            this.tsm3DModelColumns.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeStoreyToolStripMenuItem,
            this.allStoriesToolStripMenuItem,
            this.toolStripSeparator7,
            this.generalColumnsToolStripMenuItem1,
            this.slantedColumnsToolStripMenuItem1,
            this.architecturalColumnsToolStripMenuItem2,
            this.allColumnsToolStripMenuItem});
            this.tsm3DModelColumns.Name = "tsm3DModelColumns";
            this.tsm3DModelColumns.Text = "&Columns";
            // 
            // activeStoreyToolStripMenuItem
            // 
            this.activeStoreyToolStripMenuItem.Name = "activeStoreyToolStripMenuItem";
            this.activeStoreyToolStripMenuItem.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem_Click);
            this.activeStoreyToolStripMenuItem.Text = "Active Storey";
            // 
            // allStoriesToolStripMenuItem
            // 
            this.allStoriesToolStripMenuItem.Name = "allStoriesToolStripMenuItem";
            this.allStoriesToolStripMenuItem.Click += new System.EventHandler(this.allStoriesToolStripMenuItem_Click);
            this.allStoriesToolStripMenuItem.Text = "All Storeys";
            // 
            // toolStripSeparator7
            // 
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            // 
            // generalColumnsToolStripMenuItem1
            // 
            this.generalColumnsToolStripMenuItem1.Name = "generalColumnsToolStripMenuItem1";
            this.generalColumnsToolStripMenuItem1.Click += new System.EventHandler(this.generalColumnsToolStripMenuItem1_Click);
            this.generalColumnsToolStripMenuItem1.Text = "General Columns";
            // 
            // slantedColumnsToolStripMenuItem1
            // 
            this.slantedColumnsToolStripMenuItem1.Name = "slantedColumnsToolStripMenuItem1";
            this.slantedColumnsToolStripMenuItem1.Click += new System.EventHandler(this.slantedColumnsToolStripMenuItem1_Click);
            this.slantedColumnsToolStripMenuItem1.Text = "Slanted Columns";
            // 
            // architecturalColumnsToolStripMenuItem2
            // 
            this.architecturalColumnsToolStripMenuItem2.Name = "architecturalColumnsToolStripMenuItem2";
            this.architecturalColumnsToolStripMenuItem2.Click += new System.EventHandler(this.architecturalColumnsToolStripMenuItem2_Click);
            this.architecturalColumnsToolStripMenuItem2.Text = "Architectural Columns";
            // 
            // allColumnsToolStripMenuItem
            // 
            this.allColumnsToolStripMenuItem.Name = "allColumnsToolStripMenuItem";
            this.allColumnsToolStripMenuItem.Click += new System.EventHandler(this.allColumnsToolStripMenuItem_Click);
            this.allColumnsToolStripMenuItem.Text = "All Columns";
            // 
            // tsm3DModelColumnCaps
            // 
            this.tsm3DModelColumnCaps.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsColCap3D,
            this.activeStoreyToolStripMenuItem5,
            this.allStoreysToolStripMenuItem});
            this.tsm3DModelColumnCaps.Name = "tsm3DModelColumnCaps";
            this.tsm3DModelColumnCaps.Text = "Column C&aps";
            // 
            // tsColCap3D
            // 
            this.tsColCap3D.Name = "tsColCap3D";
            this.tsColCap3D.Click += new System.EventHandler(this.tsColCap3D_Click);
            this.tsColCap3D.Text = "All Caps";
            // 
            // allStoreysToolStripMenuItem
            // 
            this.allStoreysToolStripMenuItem.Name = "allStoreysToolStripMenuItem";
            this.allStoreysToolStripMenuItem.Click += new System.EventHandler(this.allStoreysToolStripMenuItem_Click);
            this.allStoreysToolStripMenuItem.Text = "All Storeys";
            // 
            // activeStoreyToolStripMenuItem5
            // 
            this.activeStoreyToolStripMenuItem5.Name = "activeStoreyToolStripMenuItem5";
            this.activeStoreyToolStripMenuItem5.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem_Click_1);
            this.activeStoreyToolStripMenuItem5.Text = "Active Storey";
            // 
            // tsm3DModelBeams
            // 
            this.tsm3DModelBeams.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeStoreyToolStripMenuItem1,
            this.allStoriesToolStripMenuItem1});
            this.tsm3DModelBeams.Name = "tsm3DModelBeams";
            this.tsm3DModelBeams.Text = "&Beams";
            // 
            // activeStoreyToolStripMenuItem1
            // 
            this.activeStoreyToolStripMenuItem1.Name = "activeStoreyToolStripMenuItem1";
            this.activeStoreyToolStripMenuItem1.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem1_Click);
            this.activeStoreyToolStripMenuItem1.Text = "Active Storey";
            // 
            // allStoriesToolStripMenuItem1
            // 
            this.allStoriesToolStripMenuItem1.Name = "allStoriesToolStripMenuItem1";
            this.allStoriesToolStripMenuItem1.Click += new System.EventHandler(this.allStoriesToolStripMenuItem1_Click);
            this.allStoriesToolStripMenuItem1.Text = "All Storeys";
            // 
            // tsm3DModelWalls
            // 
            this.tsm3DModelWalls.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeStoreyToolStripMenuItem2,
            this.allStoriesToolStripMenuItem2});
            this.tsm3DModelWalls.Name = "tsm3DModelWalls";
            this.tsm3DModelWalls.Text = "&Walls";
            // 
            // activeStoreyToolStripMenuItem2
            // 
            this.activeStoreyToolStripMenuItem2.Name = "activeStoreyToolStripMenuItem2";
            this.activeStoreyToolStripMenuItem2.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem2_Click);
            this.activeStoreyToolStripMenuItem2.Text = "Active Storey";
            // 
            // allStoriesToolStripMenuItem2
            // 
            this.allStoriesToolStripMenuItem2.Name = "allStoriesToolStripMenuItem2";
            this.allStoriesToolStripMenuItem2.Click += new System.EventHandler(this.allStoriesToolStripMenuItem2_Click);
            this.allStoriesToolStripMenuItem2.Text = "All Storeys";
            // 
            // tsm3DModelSlabs
            // 
            this.tsm3DModelSlabs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeToolStripMenuItem1,
            this.allStoriesToolStripMenuItem4});
            this.tsm3DModelSlabs.Name = "tsm3DModelSlabs";
            this.tsm3DModelSlabs.Text = "S&labs";
            // 
            // activeToolStripMenuItem1
            // 
            this.activeToolStripMenuItem1.Name = "activeToolStripMenuItem1";
            this.activeToolStripMenuItem1.Click += new System.EventHandler(this.activeToolStripMenuItem1_Click);
            this.activeToolStripMenuItem1.Text = "Active Storey";
            // 
            // allStoriesToolStripMenuItem4
            // 
            this.allStoriesToolStripMenuItem4.Name = "allStoriesToolStripMenuItem4";
            this.allStoriesToolStripMenuItem4.Click += new System.EventHandler(this.allStoriesToolStripMenuItem4_Click);
            this.allStoriesToolStripMenuItem4.Text = "All Storeys";
            // 
            // tsm3DModelStairCases
            // 
            this.tsm3DModelStairCases.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeStoreyToolStripMenuItem3,
            this.allStoriesToolStripMenuItem3,
            this.helicalToolStripMenuItem,
            this.tsmStairCase});
            this.tsm3DModelStairCases.Name = "tsm3DModelStairCases";
            this.tsm3DModelStairCases.Text = "S&taircases";
            // 
            // activeStoreyToolStripMenuItem3
            // 
            this.activeStoreyToolStripMenuItem3.Name = "activeStoreyToolStripMenuItem3";
            this.activeStoreyToolStripMenuItem3.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem3_Click);
            this.activeStoreyToolStripMenuItem3.Text = "Active Storey";
            // 
            // allStoriesToolStripMenuItem3
            // 
            this.allStoriesToolStripMenuItem3.Name = "allStoriesToolStripMenuItem3";
            this.allStoriesToolStripMenuItem3.Click += new System.EventHandler(this.allStoriesToolStripMenuItem3_Click);
            this.allStoriesToolStripMenuItem3.Text = "All Storeys";
            // 
            // helicalToolStripMenuItem
            // 
            this.helicalToolStripMenuItem.Name = "helicalToolStripMenuItem";
            this.helicalToolStripMenuItem.Click += new System.EventHandler(this.helicalToolStripMenuItem_Click);
            this.helicalToolStripMenuItem.Text = "Helical";
            // 
            // tsmStairCase
            // 
            this.tsmStairCase.Name = "tsmStairCase";
            this.tsmStairCase.Click += new System.EventHandler(this.tsmStairCase_Click);
            this.tsmStairCase.Text = "By Group";
            // 
            // tsm3DModelRamps
            // 
            this.tsm3DModelRamps.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.activeStoreyToolStripMenuItem4,
            this.allStoreysToolStripMenuItem5});
            this.tsm3DModelRamps.Name = "tsm3DModelRamps";
            this.tsm3DModelRamps.Text = "&Ramps";
            // 
            // activeStoreyToolStripMenuItem4
            // 
            this.activeStoreyToolStripMenuItem4.Name = "activeStoreyToolStripMenuItem4";
            this.activeStoreyToolStripMenuItem4.Click += new System.EventHandler(this.activeStoreyToolStripMenuItem4_Click);
            this.activeStoreyToolStripMenuItem4.Text = "Active Storey";
            // 
            // allStoreysToolStripMenuItem5
            // 
            this.allStoreysToolStripMenuItem5.Name = "allStoreysToolStripMenuItem5";
            this.allStoreysToolStripMenuItem5.Click += new System.EventHandler(this.allStoreysToolStripMenuItem5_Click);
            this.allStoreysToolStripMenuItem5.Text = "All Storeys";
            // 
            // tsm3DModelRoofs
            // 
            this.tsm3DModelRoofs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.roofToolStripMenuItem,
            this.roofToolStripMenuItem1,
            this.addRoofToolStripMenuItem1});
            this.tsm3DModelRoofs.Name = "tsm3DModelRoofs";
            this.tsm3DModelRoofs.Text = "Roo&fs";
            // 
            // tsm3DModelParapetWalls
            // 
            this.tsm3DModelParapetWalls.Name = "tsm3DModelParapetWalls";
            this.tsm3DModelParapetWalls.Click += new System.EventHandler(this.tsm3DModelParapetWalls_Click);
            this.tsm3DModelParapetWalls.Text = "&Parapet Walls";
            // 
            // roofToolStripMenuItem
            // 
            this.roofToolStripMenuItem.Name = "roofToolStripMenuItem";
            this.roofToolStripMenuItem.Click += new System.EventHandler(this.roofToolStripMenuItem_Click);
            this.roofToolStripMenuItem.Text = "Roof";
            // 
            // roofToolStripMenuItem1
            // 
            this.roofToolStripMenuItem1.Name = "roofToolStripMenuItem1";
            this.roofToolStripMenuItem1.Click += new System.EventHandler(this.roofToolStripMenuItem1_Click);
            this.roofToolStripMenuItem1.Text = "Roof (Load AutoCAD)";
            // 
            // addRoofToolStripMenuItem1
            // 
            this.addRoofToolStripMenuItem1.Name = "addRoofToolStripMenuItem1";
            this.addRoofToolStripMenuItem1.Click += new System.EventHandler(this.addRoofToolStripMenuItem_Click_1);
            this.addRoofToolStripMenuItem1.Text = "Add Roof";
            // 
            // railingToolStripMenuItem
            // 
            this.railingToolStripMenuItem.Name = "railingToolStripMenuItem";
            this.railingToolStripMenuItem.Click += new System.EventHandler(this.railingToolStripMenuItem_Click);
            this.railingToolStripMenuItem.Text = "Railin&g";
            // 
            // toolStripSeparator8
            // 
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            // 
            // dEnableToolStripMenuItem
            // 
            this.dEnableToolStripMenuItem.Checked = true;
            this.dEnableToolStripMenuItem.CheckOnClick = true;
            this.dEnableToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.dEnableToolStripMenuItem.Name = "dEnableToolStripMenuItem";
            this.dEnableToolStripMenuItem.Click += new System.EventHandler(this.dEnableToolStripMenuItem_Click);
            this.dEnableToolStripMenuItem.Text = "3D &Enable";
            // 
            // tsmDetailing
            // 
            this.tsmDetailing.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailing,
            this.tsm3DDetailing});
            this.tsmDetailing.Name = "tsmDetailing";
            this.tsmDetailing.Text = "De&tailing";
            // 
            // tsm2DDetailing
            // 
            this.tsm2DDetailing.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingFootings,
            this.tsm2DDetailingColumns,
            this.tsm2DDetailingBeams,
            this.tsm2DDetailingSlab,
            this.tsm2DDetailingStairCase});
            this.tsm2DDetailing.Name = "tsm2DDetailing";
            this.tsm2DDetailing.Text = "&2D Detailing";
            // 
            // tsm2DDetailingFootings
            // 
            this.tsm2DDetailingFootings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingFootingsPlanView,
            this.tsm2DDetailingFootingsCrossSection});
            this.tsm2DDetailingFootings.Name = "tsm2DDetailingFootings";
            this.tsm2DDetailingFootings.Text = "&Footings";
            // 
            // tsm2DDetailingFootingsPlanView
            // 
            this.tsm2DDetailingFootingsPlanView.Name = "tsm2DDetailingFootingsPlanView";
            this.tsm2DDetailingFootingsPlanView.Click += new System.EventHandler(this.tsm2DDetailingFootingsPlanView_Click);
            this.tsm2DDetailingFootingsPlanView.Text = "Plan View";
            // 
            // tsm2DDetailingFootingsCrossSection
            // 
            this.tsm2DDetailingFootingsCrossSection.Name = "tsm2DDetailingFootingsCrossSection";
            this.tsm2DDetailingFootingsCrossSection.Click += new System.EventHandler(this.tsm2DDetailingFootingsCrossSection_Click);
            this.tsm2DDetailingFootingsCrossSection.Text = "Cross Section";
            // 
            // tsm2DDetailingColumns
            // 
            this.tsm2DDetailingColumns.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingColumnsCurrentColumn,
            this.tsm2DDetailingColumnsCurrentFloor,
            this.tsm2DDetailingColumnsAllFloors});
            this.tsm2DDetailingColumns.Name = "tsm2DDetailingColumns";
            this.tsm2DDetailingColumns.Text = "&Columns";
            // 
            // tsm2DDetailingColumnsCurrentColumn
            // 
            this.tsm2DDetailingColumnsCurrentColumn.Name = "tsm2DDetailingColumnsCurrentColumn";
            this.tsm2DDetailingColumnsCurrentColumn.Click += new System.EventHandler(this.tsm2DDetailingColumnsCurrentColumn_Click);
            this.tsm2DDetailingColumnsCurrentColumn.Text = "Current Column";
            // 
            // tsm2DDetailingColumnsCurrentFloor
            // 
            this.tsm2DDetailingColumnsCurrentFloor.Name = "tsm2DDetailingColumnsCurrentFloor";
            this.tsm2DDetailingColumnsCurrentFloor.Click += new System.EventHandler(this.tsm2DDetailingColumnsCurrentFloor_Click);
            this.tsm2DDetailingColumnsCurrentFloor.Text = "Current Floor";
            // 
            // tsm2DDetailingColumnsAllFloors
            // 
            this.tsm2DDetailingColumnsAllFloors.Name = "tsm2DDetailingColumnsAllFloors";
            this.tsm2DDetailingColumnsAllFloors.Click += new System.EventHandler(this.tsm2DDetailingColumnsAllFloors_Click);
            this.tsm2DDetailingColumnsAllFloors.Text = "All Floors";
            // 
            // tsm2DDetailingBeams
            // 
            this.tsm2DDetailingBeams.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingBeamsCurrentBeam,
            this.tsm2DDetailingBeamsCurrentFloor,
            this.tsm2DDetailingBeamsAllFloors});
            this.tsm2DDetailingBeams.Name = "tsm2DDetailingBeams";
            this.tsm2DDetailingBeams.Text = "&Beams";
            // 
            // tsm2DDetailingBeamsCurrentBeam
            // 
            this.tsm2DDetailingBeamsCurrentBeam.Name = "tsm2DDetailingBeamsCurrentBeam";
            this.tsm2DDetailingBeamsCurrentBeam.Click += new System.EventHandler(this.tsm2DDetailingBeamsCurrentBeam_Click);
            this.tsm2DDetailingBeamsCurrentBeam.Text = "Current Beam";
            // 
            // tsm2DDetailingBeamsCurrentFloor
            // 
            this.tsm2DDetailingBeamsCurrentFloor.Name = "tsm2DDetailingBeamsCurrentFloor";
            this.tsm2DDetailingBeamsCurrentFloor.Click += new System.EventHandler(this.tsm2DDetailingBeamsCurrentFloor_Click);
            this.tsm2DDetailingBeamsCurrentFloor.Text = "Current Floor";
            // 
            // tsm2DDetailingBeamsAllFloors
            // 
            this.tsm2DDetailingBeamsAllFloors.Name = "tsm2DDetailingBeamsAllFloors";
            this.tsm2DDetailingBeamsAllFloors.Click += new System.EventHandler(this.tsm2DDetailingBeamsAllFloors_Click);
            this.tsm2DDetailingBeamsAllFloors.Text = "All Floors";
            // 
            // tsm2DDetailingSlab
            // 
            this.tsm2DDetailingSlab.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingSlabCurrentPanel,
            this.tsm2DDetailingSlabCurrentSlab,
            this.tsm2DDetailingSlabCurrentFloor,
            this.tsm2DDetailingSlabAllFloors,
            this.toolStripSeparator9,
            this.testToolStripMenuItem});
            this.tsm2DDetailingSlab.Name = "tsm2DDetailingSlab";
            this.tsm2DDetailingSlab.Text = "&Slabs";
            // 
            // tsm2DDetailingSlabCurrentPanel
            // 
            this.tsm2DDetailingSlabCurrentPanel.Name = "tsm2DDetailingSlabCurrentPanel";
            this.tsm2DDetailingSlabCurrentPanel.Click += new System.EventHandler(this.tsm2DDetailingSlabCurrentPanel_Click);
            this.tsm2DDetailingSlabCurrentPanel.Text = "Current Panel";
            // 
            // tsm2DDetailingSlabCurrentSlab
            // 
            this.tsm2DDetailingSlabCurrentSlab.Name = "tsm2DDetailingSlabCurrentSlab";
            this.tsm2DDetailingSlabCurrentSlab.Click += new System.EventHandler(this.tsm2DDetailingSlabCurrentSlab_Click);
            this.tsm2DDetailingSlabCurrentSlab.Text = "Current Slab";
            // 
            // tsm2DDetailingSlabCurrentFloor
            // 
            this.tsm2DDetailingSlabCurrentFloor.Name = "tsm2DDetailingSlabCurrentFloor";
            this.tsm2DDetailingSlabCurrentFloor.Click += new System.EventHandler(this.tsm2DDetailingSlabCurrentFloor_Click);
            this.tsm2DDetailingSlabCurrentFloor.Text = "Current Floor";
            // 
            // tsm2DDetailingSlabAllFloors
            // 
            this.tsm2DDetailingSlabAllFloors.Name = "tsm2DDetailingSlabAllFloors";
            this.tsm2DDetailingSlabAllFloors.Click += new System.EventHandler(this.tsm2DDetailingSlabAllFloors_Click);
            this.tsm2DDetailingSlabAllFloors.Text = "All Floors";
            // 
            // toolStripSeparator9
            // 
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            // 
            // testToolStripMenuItem
            // 
            this.testToolStripMenuItem.Name = "testToolStripMenuItem";
            this.testToolStripMenuItem.Click += new System.EventHandler(this.testToolStripMenuItem_Click);
            this.testToolStripMenuItem.Text = "Current Slab Cross Section";
            // 
            // tsm2DDetailingStairCase
            // 
            this.tsm2DDetailingStairCase.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingStairCasePlanView,
            this.tsm2DDetailingStairCaseCrossSectionView});
            this.tsm2DDetailingStairCase.Name = "tsm2DDetailingStairCase";
            this.tsm2DDetailingStairCase.Text = "S&taircases";
            // 
            // tsm2DDetailingStairCasePlanView
            // 
            this.tsm2DDetailingStairCasePlanView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingStairCasePlanViewCurrentFloor,
            this.tsm2DDetailingStairCasePlanViewAllFloors});
            this.tsm2DDetailingStairCasePlanView.Name = "tsm2DDetailingStairCasePlanView";
            this.tsm2DDetailingStairCasePlanView.Text = "Plan View";
            // 
            // tsm2DDetailingStairCasePlanViewCurrentFloor
            // 
            this.tsm2DDetailingStairCasePlanViewCurrentFloor.Name = "tsm2DDetailingStairCasePlanViewCurrentFloor";
            this.tsm2DDetailingStairCasePlanViewCurrentFloor.Click += new System.EventHandler(this.tsm2DDetailingStairCasePlanViewCurrentFloor_Click);
            this.tsm2DDetailingStairCasePlanViewCurrentFloor.Text = "Current Floor";
            // 
            // tsm2DDetailingStairCasePlanViewAllFloors
            // 
            this.tsm2DDetailingStairCasePlanViewAllFloors.Name = "tsm2DDetailingStairCasePlanViewAllFloors";
            this.tsm2DDetailingStairCasePlanViewAllFloors.Click += new System.EventHandler(this.tsm2DDetailingStairCasePlanViewAllFloors_Click);
            this.tsm2DDetailingStairCasePlanViewAllFloors.Text = "All Floors";
            // 
            // tsm2DDetailingStairCaseCrossSectionView
            // 
            this.tsm2DDetailingStairCaseCrossSectionView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor,
            this.tsm2DDetailingStairCaseCrossSectionViewAllFloors});
            this.tsm2DDetailingStairCaseCrossSectionView.Name = "tsm2DDetailingStairCaseCrossSectionView";
            this.tsm2DDetailingStairCaseCrossSectionView.Text = "Cross Section View";
            // 
            // tsm2DDetailingStairCaseCrossSectionViewCurrentFloor
            // 
            this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor.Name = "tsm2DDetailingStairCaseCrossSectionViewCurrentFloor";
            this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor.Click += new System.EventHandler(this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor_Click);
            this.tsm2DDetailingStairCaseCrossSectionViewCurrentFloor.Text = "Current Floor";
            // 
            // tsm2DDetailingStairCaseCrossSectionViewAllFloors
            // 
            this.tsm2DDetailingStairCaseCrossSectionViewAllFloors.Name = "tsm2DDetailingStairCaseCrossSectionViewAllFloors";
            this.tsm2DDetailingStairCaseCrossSectionViewAllFloors.Click += new System.EventHandler(this.tsm2DDetailingStairCaseCrossSectionViewAllFloors_Click);
            this.tsm2DDetailingStairCaseCrossSectionViewAllFloors.Text = "All Floors";
            // 
            // tsm3DDetailing
            // 
            this.tsm3DDetailing.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DDetailingFootings,
            this.tsm3DDetailingColumns,
            this.tsm3DDetailingBeams,
            this.tsm3DDetailingSlabs,
            this.tsm3DDetailingStairCase});
            this.tsm3DDetailing.Name = "tsm3DDetailing";
            this.tsm3DDetailing.Text = "&3D Detailing";
            // 
            // tsm3DDetailingFootings
            // 
            this.tsm3DDetailingFootings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DDetailingFootingsCurrentFooting,
            this.tsm3DDetailingFootingsAllFootings});
            this.tsm3DDetailingFootings.Name = "tsm3DDetailingFootings";
            this.tsm3DDetailingFootings.Click += new System.EventHandler(this.tsm3DDetailingFootings_Click);
            this.tsm3DDetailingFootings.Text = "&Footings";
            // 
            // tsm3DDetailingFootingsCurrentFooting
            // 
            this.tsm3DDetailingFootingsCurrentFooting.Name = "tsm3DDetailingFootingsCurrentFooting";
            this.tsm3DDetailingFootingsCurrentFooting.Click += new System.EventHandler(this.tsm3DDetailingFootingsCurrentFooting_Click);
            this.tsm3DDetailingFootingsCurrentFooting.Text = "Current Footing";
            // 
            // tsm3DDetailingFootingsAllFootings
            // 
            this.tsm3DDetailingFootingsAllFootings.Name = "tsm3DDetailingFootingsAllFootings";
            this.tsm3DDetailingFootingsAllFootings.Click += new System.EventHandler(this.tsm3DDetailingFootingsAllFootings_Click);
            this.tsm3DDetailingFootingsAllFootings.Text = "All Footings";
            // 
            // tsm3DDetailingColumns
            // 
            this.tsm3DDetailingColumns.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DModelingColumnsCurrentColumn,
            this.tsm3DModelingColumnsCurrentFloor,
            this.tsm3DModelingColumnsAllFloors});
            this.tsm3DDetailingColumns.Name = "tsm3DDetailingColumns";
            this.tsm3DDetailingColumns.Text = "&Columns";
            // 
            // tsm3DModelingColumnsCurrentColumn
            // 
            this.tsm3DModelingColumnsCurrentColumn.Name = "tsm3DModelingColumnsCurrentColumn";
            this.tsm3DModelingColumnsCurrentColumn.Click += new System.EventHandler(this.tsm3DModelingColumnsCurrentColumn_Click);
            this.tsm3DModelingColumnsCurrentColumn.Text = "Current Column";
            // 
            // tsm3DModelingColumnsCurrentFloor
            // 
            this.tsm3DModelingColumnsCurrentFloor.Name = "tsm3DModelingColumnsCurrentFloor";
            this.tsm3DModelingColumnsCurrentFloor.Click += new System.EventHandler(this.tsm3DModelingColumnsCurrentFloor_Click);
            this.tsm3DModelingColumnsCurrentFloor.Text = "Current Floor";
            // 
            // tsm3DModelingColumnsAllFloors
            // 
            this.tsm3DModelingColumnsAllFloors.Name = "tsm3DModelingColumnsAllFloors";
            this.tsm3DModelingColumnsAllFloors.Click += new System.EventHandler(this.tsm3DModelingColumnsAllFloors_Click);
            this.tsm3DModelingColumnsAllFloors.Text = "All Floors";
            // 
            // tsm3DDetailingBeams
            // 
            this.tsm3DDetailingBeams.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DDetailingBeamsCurrentBeam,
            this.tsm3DDetailingBeamsCurrentFloor,
            this.tsm3DDetailingBeamsAllFloors});
            this.tsm3DDetailingBeams.Name = "tsm3DDetailingBeams";
            this.tsm3DDetailingBeams.Text = "&Beams";
            // 
            // tsm3DDetailingBeamsCurrentBeam
            // 
            this.tsm3DDetailingBeamsCurrentBeam.Name = "tsm3DDetailingBeamsCurrentBeam";
            this.tsm3DDetailingBeamsCurrentBeam.Click += new System.EventHandler(this.tsm3DDetailingBeamsCurrentBeam_Click);
            this.tsm3DDetailingBeamsCurrentBeam.Text = "Current Beam";
            // 
            // tsm3DDetailingBeamsCurrentFloor
            // 
            this.tsm3DDetailingBeamsCurrentFloor.Name = "tsm3DDetailingBeamsCurrentFloor";
            this.tsm3DDetailingBeamsCurrentFloor.Click += new System.EventHandler(this.tsm3DDetailingBeamsCurrentFloor_Click);
            this.tsm3DDetailingBeamsCurrentFloor.Text = "Current Floor";
            // 
            // tsm3DDetailingBeamsAllFloors
            // 
            this.tsm3DDetailingBeamsAllFloors.Name = "tsm3DDetailingBeamsAllFloors";
            this.tsm3DDetailingBeamsAllFloors.Click += new System.EventHandler(this.tsm3DDetailingBeamsAllFloors_Click);
            this.tsm3DDetailingBeamsAllFloors.Text = "All Floors";
            // 
            // tsm3DDetailingSlabs
            // 
            this.tsm3DDetailingSlabs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DDetailingSlabsCurrentPanel,
            this.tsm3DDetailingSlabsCurrentSlab,
            this.tsm3DDetailingSlabsCurrentFloor,
            this.tsm3DDetailingSlabsAllFloors});
            this.tsm3DDetailingSlabs.Name = "tsm3DDetailingSlabs";
            this.tsm3DDetailingSlabs.Text = "&Slabs";
            // 
            // tsm3DDetailingSlabsCurrentPanel
            // 
            this.tsm3DDetailingSlabsCurrentPanel.Name = "tsm3DDetailingSlabsCurrentPanel";
            this.tsm3DDetailingSlabsCurrentPanel.Click += new System.EventHandler(this.tsm3DDetailingSlabsCurrentPanel_Click);
            this.tsm3DDetailingSlabsCurrentPanel.Text = "Current Panel";
            // 
            // tsm3DDetailingSlabsCurrentSlab
            // 
            this.tsm3DDetailingSlabsCurrentSlab.Name = "tsm3DDetailingSlabsCurrentSlab";
            this.tsm3DDetailingSlabsCurrentSlab.Click += new System.EventHandler(this.tsm3DDetailingSlabsCurrentSlab_Click);
            this.tsm3DDetailingSlabsCurrentSlab.Text = "Current Slab";
            // 
            // tsm3DDetailingSlabsCurrentFloor
            // 
            this.tsm3DDetailingSlabsCurrentFloor.Name = "tsm3DDetailingSlabsCurrentFloor";
            this.tsm3DDetailingSlabsCurrentFloor.Click += new System.EventHandler(this.tsm3DDetailingSlabsCurrentFloor_Click);
            this.tsm3DDetailingSlabsCurrentFloor.Text = "Current Floor";
            // 
            // tsm3DDetailingSlabsAllFloors
            // 
            this.tsm3DDetailingSlabsAllFloors.Name = "tsm3DDetailingSlabsAllFloors";
            this.tsm3DDetailingSlabsAllFloors.Click += new System.EventHandler(this.tsm3DDetailingSlabsAllFloors_Click);
            this.tsm3DDetailingSlabsAllFloors.Text = "All Floors";
            // 
            // tsm3DDetailingStairCase
            // 
            this.tsm3DDetailingStairCase.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DDetailingStairCaseCurrentFloor,
            this.tsm3DDetailingStairCaseAllFloors});
            this.tsm3DDetailingStairCase.Name = "tsm3DDetailingStairCase";
            this.tsm3DDetailingStairCase.Text = "S&taircases";
            // 
            // tsm3DDetailingStairCaseCurrentFloor
            // 
            this.tsm3DDetailingStairCaseCurrentFloor.Name = "tsm3DDetailingStairCaseCurrentFloor";
            this.tsm3DDetailingStairCaseCurrentFloor.Click += new System.EventHandler(this.tsm3DDetailingStairCaseCurrentFloor_Click);
            this.tsm3DDetailingStairCaseCurrentFloor.Text = "Current Floor";
            // 
            // tsm3DDetailingStairCaseAllFloors
            // 
            this.tsm3DDetailingStairCaseAllFloors.Name = "tsm3DDetailingStairCaseAllFloors";
            this.tsm3DDetailingStairCaseAllFloors.Click += new System.EventHandler(this.tsm3DDetailingStairCaseAllFloors_Click);
            this.tsm3DDetailingStairCaseAllFloors.Text = "All Floors";
            // 
            // tsmBBS
            // 
            this.tsmBBS.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSFootings,
            this.tsmBBSColumns,
            this.tsmBBSBeams,
            this.tsmBBSSlabs,
            this.tsmBBSStairCases});
            this.tsmBBS.Name = "tsmBBS";
            this.tsmBBS.Text = "&BBS";
            // 
            // tsmBBSFootings
            // 
            this.tsmBBSFootings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSFootingsCurrentFooting,
            this.tsmBBSFootingsAllFootings});
            this.tsmBBSFootings.Name = "tsmBBSFootings";
            this.tsmBBSFootings.Click += new System.EventHandler(this.tsmBBSFootings_Click);
            this.tsmBBSFootings.Text = "&Footings";
            // 
            // tsmBBSFootingsCurrentFooting
            // 
            this.tsmBBSFootingsCurrentFooting.Name = "tsmBBSFootingsCurrentFooting";
            this.tsmBBSFootingsCurrentFooting.Click += new System.EventHandler(this.tsmBBSFootingsCurrentFooting_Click);
            this.tsmBBSFootingsCurrentFooting.Text = "Current Footing";
            // 
            // tsmBBSFootingsAllFootings
            // 
            this.tsmBBSFootingsAllFootings.Name = "tsmBBSFootingsAllFootings";
            this.tsmBBSFootingsAllFootings.Click += new System.EventHandler(this.tsmBBSFootingsAllFootings_Click);
            this.tsmBBSFootingsAllFootings.Text = "All Footings";
            // 
            // tsmBBSColumns
            // 
            this.tsmBBSColumns.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSColumnsCurrentColumn,
            this.tsmBBSColumnsCurrentFloor,
            this.tsmBBSColumnsAllFloors});
            this.tsmBBSColumns.Name = "tsmBBSColumns";
            this.tsmBBSColumns.Text = "&Columns";
            // 
            // tsmBBSColumnsCurrentColumn
            // 
            this.tsmBBSColumnsCurrentColumn.Name = "tsmBBSColumnsCurrentColumn";
            this.tsmBBSColumnsCurrentColumn.Click += new System.EventHandler(this.tsmBBSColumnsCurrentColumn_Click);
            this.tsmBBSColumnsCurrentColumn.Text = "Current Column";
            // 
            // tsmBBSColumnsCurrentFloor
            // 
            this.tsmBBSColumnsCurrentFloor.Name = "tsmBBSColumnsCurrentFloor";
            this.tsmBBSColumnsCurrentFloor.Click += new System.EventHandler(this.tsmBBSColumnsCurrentFloor_Click);
            this.tsmBBSColumnsCurrentFloor.Text = "Current Floor";
            // 
            // tsmBBSColumnsAllFloors
            // 
            this.tsmBBSColumnsAllFloors.Name = "tsmBBSColumnsAllFloors";
            this.tsmBBSColumnsAllFloors.Click += new System.EventHandler(this.tsmBBSColumnsAllFloors_Click);
            this.tsmBBSColumnsAllFloors.Text = "All Floors";
            // 
            // tsmBBSBeams
            // 
            this.tsmBBSBeams.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSBeamsCurrentBeam,
            this.tsmBBSBeamsCurrentFloor,
            this.tsmBBSBeamsAllFloors});
            this.tsmBBSBeams.Name = "tsmBBSBeams";
            this.tsmBBSBeams.Text = "&Beams";
            // 
            // tsmBBSBeamsCurrentBeam
            // 
            this.tsmBBSBeamsCurrentBeam.Name = "tsmBBSBeamsCurrentBeam";
            this.tsmBBSBeamsCurrentBeam.Click += new System.EventHandler(this.tsmBBSBeamsCurrentBeam_Click);
            this.tsmBBSBeamsCurrentBeam.Text = "Current Beam";
            // 
            // tsmBBSBeamsCurrentFloor
            // 
            this.tsmBBSBeamsCurrentFloor.Name = "tsmBBSBeamsCurrentFloor";
            this.tsmBBSBeamsCurrentFloor.Click += new System.EventHandler(this.tsmBBSBeamsCurrentFloor_Click);
            this.tsmBBSBeamsCurrentFloor.Text = "Current Floor";
            // 
            // tsmBBSBeamsAllFloors
            // 
            this.tsmBBSBeamsAllFloors.Name = "tsmBBSBeamsAllFloors";
            this.tsmBBSBeamsAllFloors.Click += new System.EventHandler(this.tsmBBSBeamsAllFloors_Click);
            this.tsmBBSBeamsAllFloors.Text = "All Floors";
            // 
            // tsmBBSSlabs
            // 
            this.tsmBBSSlabs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSSlabsCurrentPanel,
            this.tsmBBSSlabsCurrentSlab,
            this.tsmBBSSlabsCurrentFloor,
            this.tsmBBSSlabsAllFloors});
            this.tsmBBSSlabs.Name = "tsmBBSSlabs";
            this.tsmBBSSlabs.Text = "&Slabs";
            // 
            // tsmBBSSlabsCurrentPanel
            // 
            this.tsmBBSSlabsCurrentPanel.Name = "tsmBBSSlabsCurrentPanel";
            this.tsmBBSSlabsCurrentPanel.Click += new System.EventHandler(this.tsmBBSSlabsCurrentPanel_Click);
            this.tsmBBSSlabsCurrentPanel.Text = "Current Panel";
            // 
            // tsmBBSSlabsCurrentSlab
            // 
            this.tsmBBSSlabsCurrentSlab.Name = "tsmBBSSlabsCurrentSlab";
            this.tsmBBSSlabsCurrentSlab.Click += new System.EventHandler(this.tsmBBSSlabsCurrentSlab_Click);
            this.tsmBBSSlabsCurrentSlab.Text = "Current Slab";
            // 
            // tsmBBSSlabsCurrentFloor
            // 
            this.tsmBBSSlabsCurrentFloor.Name = "tsmBBSSlabsCurrentFloor";
            this.tsmBBSSlabsCurrentFloor.Click += new System.EventHandler(this.tsmBBSSlabsCurrentFloor_Click);
            this.tsmBBSSlabsCurrentFloor.Text = "Current Floor";
            // 
            // tsmBBSSlabsAllFloors
            // 
            this.tsmBBSSlabsAllFloors.Name = "tsmBBSSlabsAllFloors";
            this.tsmBBSSlabsAllFloors.Click += new System.EventHandler(this.tsmBBSSlabsAllFloors_Click);
            this.tsmBBSSlabsAllFloors.Text = "All Floors";
            // 
            // tsmBBSStairCases
            // 
            this.tsmBBSStairCases.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmBBSStairCasesCurrentFloor,
            this.tsmBBSStairCasesAllFloors});
            this.tsmBBSStairCases.Name = "tsmBBSStairCases";
            this.tsmBBSStairCases.Text = "S&taircases";
            // 
            // tsmBBSStairCasesCurrentFloor
            // 
            this.tsmBBSStairCasesCurrentFloor.Name = "tsmBBSStairCasesCurrentFloor";
            this.tsmBBSStairCasesCurrentFloor.Click += new System.EventHandler(this.tsmBBSStairCasesCurrentFloor_Click);
            this.tsmBBSStairCasesCurrentFloor.Text = "Current Floor";
            // 
            // tsmBBSStairCasesAllFloors
            // 
            this.tsmBBSStairCasesAllFloors.Name = "tsmBBSStairCasesAllFloors";
            this.tsmBBSStairCasesAllFloors.Click += new System.EventHandler(this.tsmBBSStairCasesAllFloors_Click);
            this.tsmBBSStairCasesAllFloors.Text = "All Floors";
            // 
            // tsmDesign
            // 
            this.tsmDesign.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmDesignColumns,
            this.tsmDesignBeams,
            this.tsmDesignSlab,
            this.tsmDesignStairCase,
            this.form1ToolStripMenuItem});
            this.tsmDesign.Name = "tsmDesign";
            this.tsmDesign.Text = "D&esign";
            // 
            // tsmDesignColumns
            // 
            this.tsmDesignColumns.Name = "tsmDesignColumns";
            this.tsmDesignColumns.Text = "&Columns...";
            this.tsmDesignColumns.Click += new System.EventHandler(this.tsmDesignColumns_Click);
            // 
            // tsmDesignBeams
            // 
            this.tsmDesignBeams.Name = "tsmDesignBeams";
            this.tsmDesignBeams.Text = "&Beams";
            this.tsmDesignBeams.Click += new System.EventHandler(this.tsmDesignBeams_Click);
            // 
            // tsmDesignSlab
            // 
            this.tsmDesignSlab.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmDesignSlabCurrentPanel,
            this.tsmDesignSlabCurrentSlab,
            this.tsmDesignSlabCurrentFloor,
            this.tsmDesignSlabAllFloors});
            this.tsmDesignSlab.Name = "tsmDesignSlab";
            this.tsmDesignSlab.Text = "&Slabs";
            // 
            // tsmDesignSlabCurrentPanel
            // 
            this.tsmDesignSlabCurrentPanel.Name = "tsmDesignSlabCurrentPanel";
            this.tsmDesignSlabCurrentPanel.Click += new System.EventHandler(this.tsmDesignSlabCurrentPanel_Click);
            this.tsmDesignSlabCurrentPanel.Text = "Current Panel";
            // 
            // tsmDesignSlabCurrentSlab
            // 
            this.tsmDesignSlabCurrentSlab.Name = "tsmDesignSlabCurrentSlab";
            this.tsmDesignSlabCurrentSlab.Click += new System.EventHandler(this.tsmDesignSlabCurrentSlab_Click);
            this.tsmDesignSlabCurrentSlab.Text = "Current Slab";
            // 
            // tsmDesignSlabCurrentFloor
            // 
            this.tsmDesignSlabCurrentFloor.Name = "tsmDesignSlabCurrentFloor";
            this.tsmDesignSlabCurrentFloor.Click += new System.EventHandler(this.tsmDesignSlabCurrentFloor_Click);
            this.tsmDesignSlabCurrentFloor.Text = "Current Floor";
            // 
            // tsmDesignSlabAllFloors
            // 
            this.tsmDesignSlabAllFloors.Name = "tsmDesignSlabAllFloors";
            this.tsmDesignSlabAllFloors.Click += new System.EventHandler(this.tsmDesignSlabAllFloors_Click);
            this.tsmDesignSlabAllFloors.Text = "All Floors";
            // 
            // tsmDesignStairCase
            // 
            this.tsmDesignStairCase.Name = "tsmDesignStairCase";
            this.tsmDesignStairCase.Click += new System.EventHandler(this.tsmDesignStairCase_Click);
            this.tsmDesignStairCase.Text = "S&taircase";
            // 
            // form1ToolStripMenuItem
            // 
            this.form1ToolStripMenuItem.Name = "form1ToolStripMenuItem";
            this.form1ToolStripMenuItem.Click += new System.EventHandler(this.form1ToolStripMenuItem_Click);
            this.form1ToolStripMenuItem.Text = "Staircase &Form...";
            // 
            // tsmAnalysis
            // 
            this.tsmAnalysis.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmAnalysisExportToStaad,
            this.tsmAnalysisImportFromStaad});
            this.tsmAnalysis.Name = "tsmAnalysis";
            this.tsmAnalysis.Text = "A&nalysis";
            // 
            // tsmAnalysisExportToStaad
            // 
            this.tsmAnalysisExportToStaad.Name = "tsmAnalysisExportToStaad";
            this.tsmAnalysisExportToStaad.Click += new System.EventHandler(this.tsmAnalysisExportToStaad_Click);
            this.tsmAnalysisExportToStaad.Text = "&Export to STAAD...";
            // 
            // tsmAnalysisImportFromStaad
            // 
            this.tsmAnalysisImportFromStaad.Name = "tsmAnalysisImportFromStaad";
            this.tsmAnalysisImportFromStaad.Click += new System.EventHandler(this.tsmAnalysisImportFromStaad_Click);
            this.tsmAnalysisImportFromStaad.Text = "&Import from STAAD...";
            // 
            // tsmReports
            // 
            this.tsmReports.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.quantityBasedToolStripMenuItem,
            this.voToolStripMenuItem,
            this.shutteringToolStripMenuItem,
            this.reinforcementToolStripMenuItem,
            this.toolStripSeparator10,
            this.summaryToolStripMenuItem,
            this.summeryToolStripMenuItem,
            this.toolStripSeparator11,
            this.publishToolStripMenuItem,
            this.billingToolStripMenuItem,
            this.cPWDToolStripMenuItem,
            this.toolStripSeparator12,
            this.contractorDetailsToolStripMenuItem,
            this.cToolStripMenuItem,
            this.tsmReportsRailingImages});
            this.tsmReports.Name = "tsmReports";
            this.tsmReports.Text = "&Reports";
            // 
            // quantityBasedToolStripMenuItem
            // 
            this.quantityBasedToolStripMenuItem.Name = "quantityBasedToolStripMenuItem";
            this.quantityBasedToolStripMenuItem.Click += new System.EventHandler(this.quantityBasedToolStripMenuItem_Click);
            this.quantityBasedToolStripMenuItem.Text = "&Volume Based Items";
            // 
            // voToolStripMenuItem
            // 
            this.voToolStripMenuItem.Name = "voToolStripMenuItem";
            this.voToolStripMenuItem.Click += new System.EventHandler(this.voToolStripMenuItem_Click);
            this.voToolStripMenuItem.Text = "&Area Based Items";
            // 
            // shutteringToolStripMenuItem
            // 
            this.shutteringToolStripMenuItem.Name = "shutteringToolStripMenuItem";
            this.shutteringToolStripMenuItem.Click += new System.EventHandler(this.shutteringToolStripMenuItem_Click);
            this.shutteringToolStripMenuItem.Text = "&Shuttering";
            // 
            // reinforcementToolStripMenuItem
            // 
            this.reinforcementToolStripMenuItem.Name = "reinforcementToolStripMenuItem";
            this.reinforcementToolStripMenuItem.Click += new System.EventHandler(this.reinforcementToolStripMenuItem_Click);
            this.reinforcementToolStripMenuItem.Text = "&Reinforcement";
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            // 
            // summaryToolStripMenuItem
            // 
            this.summaryToolStripMenuItem.Name = "summaryToolStripMenuItem";
            this.summaryToolStripMenuItem.Click += new System.EventHandler(this.summaryToolStripMenuItem_Click);
            this.summaryToolStripMenuItem.Text = "Volume Su&mmary";
            // 
            // summeryToolStripMenuItem
            // 
            this.summeryToolStripMenuItem.Name = "summeryToolStripMenuItem";
            this.summeryToolStripMenuItem.Click += new System.EventHandler(this.summeryToolStripMenuItem_Click);
            this.summeryToolStripMenuItem.Text = "Area S&ummary";
            // 
            // toolStripSeparator11
            // 
            this.toolStripSeparator11.Name = "toolStripSeparator11";
            // 
            // publishToolStripMenuItem
            // 
            this.publishToolStripMenuItem.Name = "publishToolStripMenuItem";
            this.publishToolStripMenuItem.Click += new System.EventHandler(this.publishToolStripMenuItem_Click);
            this.publishToolStripMenuItem.Text = "&Publish";
            // 
            // billingToolStripMenuItem
            // 
            this.billingToolStripMenuItem.Name = "billingToolStripMenuItem";
            this.billingToolStripMenuItem.Click += new System.EventHandler(this.billingToolStripMenuItem_Click);
            this.billingToolStripMenuItem.Text = "&Billing...";
            // 
            // cPWDToolStripMenuItem
            // 
            this.cPWDToolStripMenuItem.Name = "cPWDToolStripMenuItem";
            this.cPWDToolStripMenuItem.Click += new System.EventHandler(this.cPWDToolStripMenuItem_Click);
            this.cPWDToolStripMenuItem.Text = "&CPWD...";
            // 
            // toolStripSeparator12
            // 
            this.toolStripSeparator12.Name = "toolStripSeparator12";
            // 
            // contractorDetailsToolStripMenuItem
            // 
            this.contractorDetailsToolStripMenuItem.Name = "contractorDetailsToolStripMenuItem";
            this.contractorDetailsToolStripMenuItem.Click += new System.EventHandler(this.contractorDetailsToolStripMenuItem_Click);
            this.contractorDetailsToolStripMenuItem.Text = "Con&tractor Details...";
            // 
            // tsmReportsRailingImages
            // 
            this.tsmReportsRailingImages.Name = "tsmReportsRailingImages";
            this.tsmReportsRailingImages.Click += new System.EventHandler(this.tsmReportsRailingImages_Click);
            this.tsmReportsRailingImages.Text = "Railing &Images";
            // 
            // cToolStripMenuItem
            // 
            this.cToolStripMenuItem.Name = "cToolStripMenuItem";
            this.cToolStripMenuItem.Click += new System.EventHandler(this.cToolStripMenuItem_Click);
            this.cToolStripMenuItem.Text = "Task Abstract Setti&ngs...";
            // 
            // tsmSpecifications
            // 
            this.tsmSpecifications.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmSpecificationsGeneral,
            this.tsmSpecificationsBeams,
            this.tsmSpecificationsSlabs,
            this.tsmSpecificationsColumns,
            this.tsmSpecificationsFootings,
            this.tsmSpecificationsStairCase,
            this.tsmSpecificationsMaterails,
            this.tsmSpecificationsGeometryLimitations,
            this.tsmSpecificationsColorsAndSolids,
            this.tsmSpecificationsBarShapes,
            this.dDToolStripMenuItem,
            this.toolStripSeparator13,
            this.tsmSpecificationsLoadings,
            this.toolStripSeparator14,
            this.tsmSpecificationsSpecifications,
            this.tsmSpecificationsDefaults});
            this.tsmSpecifications.Name = "tsmSpecifications";
            this.tsmSpecifications.Text = "S&pecifications";
            // 
            // tsmSpecificationsGeneral
            // 
            this.tsmSpecificationsGeneral.Name = "tsmSpecificationsGeneral";
            this.tsmSpecificationsGeneral.Click += new System.EventHandler(this.tsmSpecificationsGeneral_Click);
            this.tsmSpecificationsGeneral.Text = "&General...";
            // 
            // tsmSpecificationsBeams
            // 
            this.tsmSpecificationsBeams.Name = "tsmSpecificationsBeams";
            this.tsmSpecificationsBeams.Click += new System.EventHandler(this.tsmSpecificationsBeams_Click);
            this.tsmSpecificationsBeams.Text = "&Beams...";
            // 
            // tsmSpecificationsSlabs
            // 
            this.tsmSpecificationsSlabs.Name = "tsmSpecificationsSlabs";
            this.tsmSpecificationsSlabs.Click += new System.EventHandler(this.tsmSpecificationsSlabs_Click);
            this.tsmSpecificationsSlabs.Text = "&Slabs...";
            // 
            // tsmSpecificationsColumns
            // 
            this.tsmSpecificationsColumns.Name = "tsmSpecificationsColumns";
            this.tsmSpecificationsColumns.Click += new System.EventHandler(this.tsmSpecificationsColumns_Click);
            this.tsmSpecificationsColumns.Text = "&Columns...";
            // 
            // tsmSpecificationsFootings
            // 
            this.tsmSpecificationsFootings.Name = "tsmSpecificationsFootings";
            this.tsmSpecificationsFootings.Click += new System.EventHandler(this.tsmSpecificationsFootings_Click);
            this.tsmSpecificationsFootings.Text = "&Footings...";
            // 
            // tsmSpecificationsStairCase
            // 
            this.tsmSpecificationsStairCase.Name = "tsmSpecificationsStairCase";
            this.tsmSpecificationsStairCase.Click += new System.EventHandler(this.tsmSpecificationsStairCase_Click);
            this.tsmSpecificationsStairCase.Text = "S&taircase...";
            // 
            // tsmSpecificationsMaterails
            // 
            this.tsmSpecificationsMaterails.Name = "tsmSpecificationsMaterails";
            this.tsmSpecificationsMaterails.Click += new System.EventHandler(this.tsmSpecificationsMaterails_Click);
            this.tsmSpecificationsMaterails.Text = "&Materials...";
            // 
            // tsmSpecificationsGeometryLimitations
            // 
            this.tsmSpecificationsGeometryLimitations.Name = "tsmSpecificationsGeometryLimitations";
            this.tsmSpecificationsGeometryLimitations.Click += new System.EventHandler(this.tsmSpecificationsGeometryLimitations_Click);
            this.tsmSpecificationsGeometryLimitations.Text = "Geometry &Limitations...";
            // 
            // tsmSpecificationsColorsAndSolids
            // 
            this.tsmSpecificationsColorsAndSolids.Name = "tsmSpecificationsColorsAndSolids";
            this.tsmSpecificationsColorsAndSolids.Click += new System.EventHandler(this.tsmSpecificationsColorsAndSolids_Click);
            this.tsmSpecificationsColorsAndSolids.Text = "C&olours and Solids...";
            // 
            // tsmSpecificationsBarShapes
            // 
            this.tsmSpecificationsBarShapes.Name = "tsmSpecificationsBarShapes";
            this.tsmSpecificationsBarShapes.Click += new System.EventHandler(this.tsmSpecificationsBarShapes_Click);
            this.tsmSpecificationsBarShapes.Text = "Bar S&hapes...";
            // 
            // dDToolStripMenuItem
            // 
            this.dDToolStripMenuItem.Name = "dDToolStripMenuItem";
            this.dDToolStripMenuItem.Click += new System.EventHandler(this.dDToolStripMenuItem_Click);
            this.dDToolStripMenuItem.Text = "&Ductile Detailing...";
            // 
            // toolStripSeparator13
            // 
            this.toolStripSeparator13.Name = "toolStripSeparator13";
            // 
            // tsmSpecificationsLoadings
            // 
            this.tsmSpecificationsLoadings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmSpecificationsLoadingsLiveLoadings,
            this.tsmSpecificationsLoadingsDeadLoadings});
            this.tsmSpecificationsLoadings.Name = "tsmSpecificationsLoadings";
            this.tsmSpecificationsLoadings.Text = "Loa&dings";
            // 
            // tsmSpecificationsLoadingsLiveLoadings
            // 
            this.tsmSpecificationsLoadingsLiveLoadings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmSpecificationsLoadingsLiveLoadingsFloors,
            this.tsmSpecificationsLoadingsLiveLoadingsRoofs,
            this.tsmSpecificationsLoadingsLiveLoadingsParapets});
            this.tsmSpecificationsLoadingsLiveLoadings.Name = "tsmSpecificationsLoadingsLiveLoadings";
            this.tsmSpecificationsLoadingsLiveLoadings.Text = "&Live Loadings";
            // 
            // tsmSpecificationsLoadingsLiveLoadingsFloors
            // 
            this.tsmSpecificationsLoadingsLiveLoadingsFloors.Name = "tsmSpecificationsLoadingsLiveLoadingsFloors";
            this.tsmSpecificationsLoadingsLiveLoadingsFloors.Click += new System.EventHandler(this.tsmSpecificationsLoadingsLiveLoadingsFloors_Click);
            this.tsmSpecificationsLoadingsLiveLoadingsFloors.Text = "Floors";
            // 
            // tsmSpecificationsLoadingsLiveLoadingsRoofs
            // 
            this.tsmSpecificationsLoadingsLiveLoadingsRoofs.Name = "tsmSpecificationsLoadingsLiveLoadingsRoofs";
            this.tsmSpecificationsLoadingsLiveLoadingsRoofs.Click += new System.EventHandler(this.tsmSpecificationsLoadingsLiveLoadingsRoofs_Click);
            this.tsmSpecificationsLoadingsLiveLoadingsRoofs.Text = "Roofs";
            // 
            // tsmSpecificationsLoadingsLiveLoadingsParapets
            // 
            this.tsmSpecificationsLoadingsLiveLoadingsParapets.Name = "tsmSpecificationsLoadingsLiveLoadingsParapets";
            this.tsmSpecificationsLoadingsLiveLoadingsParapets.Click += new System.EventHandler(this.tsmSpecificationsLoadingsLiveLoadingsParapets_Click);
            this.tsmSpecificationsLoadingsLiveLoadingsParapets.Text = "Parapets";
            // 
            // tsmSpecificationsLoadingsDeadLoadings
            // 
            this.tsmSpecificationsLoadingsDeadLoadings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials,
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts,
            this.tsmSpecificationsLoadingsDeadLoadingsStores});
            this.tsmSpecificationsLoadingsDeadLoadings.Name = "tsmSpecificationsLoadingsDeadLoadings";
            this.tsmSpecificationsLoadingsDeadLoadings.Text = "&Dead Loadings";
            // 
            // tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials
            // 
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials.Name = "tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials";
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials.Click += new System.EventHandler(this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials_Click);
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials.Text = "Building Materials";
            // 
            // tsmSpecificationsLoadingsDeadLoadingsBuildingParts
            // 
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts.Name = "tsmSpecificationsLoadingsDeadLoadingsBuildingParts";
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts.Click += new System.EventHandler(this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts_Click);
            this.tsmSpecificationsLoadingsDeadLoadingsBuildingParts.Text = "Building Parts";
            // 
            // tsmSpecificationsLoadingsDeadLoadingsStores
            // 
            this.tsmSpecificationsLoadingsDeadLoadingsStores.Name = "tsmSpecificationsLoadingsDeadLoadingsStores";
            this.tsmSpecificationsLoadingsDeadLoadingsStores.Click += new System.EventHandler(this.tsmSpecificationsLoadingsDeadLoadingsStores_Click);
            this.tsmSpecificationsLoadingsDeadLoadingsStores.Text = "Stores";
            // 
            // toolStripSeparator14
            // 
            this.toolStripSeparator14.Name = "toolStripSeparator14";
            // 
            // tsmSpecificationsSpecifications
            // 
            this.tsmSpecificationsSpecifications.Name = "tsmSpecificationsSpecifications";
            this.tsmSpecificationsSpecifications.Click += new System.EventHandler(this.tsmSpecificationsSpecifications_Click);
            this.tsmSpecificationsSpecifications.Text = "Rebar S&pecifications...";
            // 
            // tsmSpecificationsDefaults
            // 
            this.tsmSpecificationsDefaults.Name = "tsmSpecificationsDefaults";
            this.tsmSpecificationsDefaults.Click += new System.EventHandler(this.tsmSpecificationsDefaults_Click);
            this.tsmSpecificationsDefaults.Text = "Rebar D&efaults...";
            // 
            // tsmView
            // 
            this.tsmView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmViewToolBars,
            this.tsmView3DView});
            this.tsmView.Name = "tsmView";
            this.tsmView.Text = "&View";
            // 
            // tsmView3DView
            // 
            this.tsmView3DView.Name = "tsmView3DView";
            this.tsmView3DView.Click += new System.EventHandler(this.tsmView3DView_Click);
            this.tsmView3DView.Text = "&3D View";
            // 
            // tsmViewToolBars
            // 
            this.tsmViewToolBars.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmViewToolBarProject,
            this.tsmViewToolBarStoreyData,
            this.draw3DToolStripMenuItem});
            this.tsmViewToolBars.Name = "tsmViewToolBars";
            this.tsmViewToolBars.Text = "&Toolbars";
            // 
            // tsmViewToolBarProject
            // 
            this.tsmViewToolBarProject.Checked = true;
            this.tsmViewToolBarProject.CheckOnClick = true;
            this.tsmViewToolBarProject.CheckState = System.Windows.Forms.CheckState.Checked;
            this.tsmViewToolBarProject.Name = "tsmViewToolBarProject";
            this.tsmViewToolBarProject.Click += new System.EventHandler(this.tsmViewToolBarProject_Click);
            this.tsmViewToolBarProject.Text = "&Project";
            // 
            // tsmViewToolBarStoreyData
            // 
            this.tsmViewToolBarStoreyData.Checked = true;
            this.tsmViewToolBarStoreyData.CheckOnClick = true;
            this.tsmViewToolBarStoreyData.CheckState = System.Windows.Forms.CheckState.Checked;
            this.tsmViewToolBarStoreyData.Name = "tsmViewToolBarStoreyData";
            this.tsmViewToolBarStoreyData.Click += new System.EventHandler(this.tsmViewToolBarStoreyData_Click);
            this.tsmViewToolBarStoreyData.Text = "&Storey Data";
            // 
            // draw3DToolStripMenuItem
            // 
            this.draw3DToolStripMenuItem.Checked = true;
            this.draw3DToolStripMenuItem.CheckOnClick = true;
            this.draw3DToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.draw3DToolStripMenuItem.Name = "draw3DToolStripMenuItem";
            this.draw3DToolStripMenuItem.Click += new System.EventHandler(this.draw3DToolStripMenuItem_Click);
            this.draw3DToolStripMenuItem.Text = "&Draw 3D";
            // 
            // toolsMenu
            // 
            this.toolsMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionsToolStripMenuItem,
            this.refLinesToolStripMenuItem});
            this.toolsMenu.Name = "toolsMenu";
            this.toolsMenu.Text = "&Tools";
            // 
            // optionsToolStripMenuItem
            // 
            this.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem";
            this.optionsToolStripMenuItem.Click += new System.EventHandler(this.optionsToolStripMenuItem_Click);
            this.optionsToolStripMenuItem.Text = "&Options...";
            // 
            // refLinesToolStripMenuItem
            // 
            this.refLinesToolStripMenuItem.Name = "refLinesToolStripMenuItem";
            this.refLinesToolStripMenuItem.Click += new System.EventHandler(this.refLinesToolStripMenuItem_Click);
            this.refLinesToolStripMenuItem.Text = "&Reference Names...";
            // 
            // windowToolStripMenuItem
            // 
            this.windowToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.startUpToolStripMenuItem});
            this.windowToolStripMenuItem.Name = "windowToolStripMenuItem";
            this.windowToolStripMenuItem.Text = "&Window";
            // 
            // startUpToolStripMenuItem
            // 
            this.startUpToolStripMenuItem.Name = "startUpToolStripMenuItem";
            this.startUpToolStripMenuItem.Click += new System.EventHandler(this.startUpToolStripMenuItem_Click);
            this.startUpToolStripMenuItem.Text = "&Start Page";
            // 
            // tsmHelp
            // 
            this.tsmHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.contentsToolStripMenuItem,
            this.indexToolStripMenuItem,
            this.searchToolStripMenuItem,
            this.tutorialsToolStripMenuItem,
            this.toolStripSeparator15,
            this.licenseAgreementToolStripMenuItem,
            this.feedbackToolStripMenuItem,
            this.updateNowToolStripMenuItem,
            this.toolStripSeparator16,
            this.aboutToolStripMenuItem});
            this.tsmHelp.Name = "tsmHelp";
            this.tsmHelp.Text = "&Help";
            // 
            // contentsToolStripMenuItem
            // 
            this.contentsToolStripMenuItem.Name = "contentsToolStripMenuItem";
            this.contentsToolStripMenuItem.Click += new System.EventHandler(this.contentsToolStripMenuItem_Click);
            this.contentsToolStripMenuItem.Text = "&Contents";
            // 
            // indexToolStripMenuItem
            // 
            this.indexToolStripMenuItem.Name = "indexToolStripMenuItem";
            this.indexToolStripMenuItem.Click += new System.EventHandler(this.indexToolStripMenuItem_Click);
            this.indexToolStripMenuItem.Text = "&Index";
            // 
            // searchToolStripMenuItem
            // 
            this.searchToolStripMenuItem.Name = "searchToolStripMenuItem";
            this.searchToolStripMenuItem.Click += new System.EventHandler(this.searchToolStripMenuItem_Click);
            this.searchToolStripMenuItem.Text = "&Search";
            // 
            // tutorialsToolStripMenuItem
            // 
            this.tutorialsToolStripMenuItem.Name = "tutorialsToolStripMenuItem";
            this.tutorialsToolStripMenuItem.Click += new System.EventHandler(this.tutorialsToolStripMenuItem_Click);
            this.tutorialsToolStripMenuItem.Text = "&Tutorials";
            // 
            // toolStripSeparator15
            // 
            this.toolStripSeparator15.Name = "toolStripSeparator15";
            // 
            // licenseAgreementToolStripMenuItem
            // 
            this.licenseAgreementToolStripMenuItem.Name = "licenseAgreementToolStripMenuItem";
            this.licenseAgreementToolStripMenuItem.Click += new System.EventHandler(this.licenseAgreementToolStripMenuItem_Click);
            this.licenseAgreementToolStripMenuItem.Text = "&License Agreement";
            // 
            // feedbackToolStripMenuItem
            // 
            this.feedbackToolStripMenuItem.Name = "feedbackToolStripMenuItem";
            this.feedbackToolStripMenuItem.Click += new System.EventHandler(this.feedbackToolStripMenuItem_Click);
            this.feedbackToolStripMenuItem.Text = "&Feedback...";
            // 
            // updateNowToolStripMenuItem
            // 
            this.updateNowToolStripMenuItem.Name = "updateNowToolStripMenuItem";
            this.updateNowToolStripMenuItem.Click += new System.EventHandler(this.updateNowToolStripMenuItem_Click);
            this.updateNowToolStripMenuItem.Text = "&Update Now...";
            // 
            // toolStripSeparator16
            // 
            this.toolStripSeparator16.Name = "toolStripSeparator16";
            // 
            // aboutToolStripMenuItem
            // 
            this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
            this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
            this.aboutToolStripMenuItem.Text = "&About...";
            // 
            // tbProject
            // 
            this.tbProject.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.helpToolStripButton});
            this.tbProject.Location = new System.Drawing.Point(0, 24);
            this.tbProject.Name = "tbProject";
            this.tbProject.Size = new System.Drawing.Size(1024, 25);
            this.tbProject.TabIndex = 1;
            this.tbProject.Text = "Project";
            // 
            // helpToolStripButton
            // 
            this.helpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.helpToolStripButton.Name = "helpToolStripButton";
            this.helpToolStripButton.Click += new System.EventHandler(this.helpToolStripButton_Click);
            this.helpToolStripButton.Text = "Help";
            this.helpToolStripButton.ToolTipText = "Help";
            // 
            // tbStoreyData
            // 
            this.tbStoreyData.Location = new System.Drawing.Point(0, 49);
            this.tbStoreyData.Name = "tbStoreyData";
            this.tbStoreyData.Size = new System.Drawing.Size(1024, 25);
            this.tbStoreyData.TabIndex = 2;
            this.tbStoreyData.Text = "Storey Data";
            // 
            // tbDraw3D
            // 
            this.tbDraw3D.Location = new System.Drawing.Point(0, 74);
            this.tbDraw3D.Name = "tbDraw3D";
            this.tbDraw3D.Size = new System.Drawing.Size(1024, 25);
            this.tbDraw3D.TabIndex = 3;
            this.tbDraw3D.Text = "Draw 3D";
            // 
            // statusStrip
            // 
            this.statusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel,
            this.toolStripProgressBar});
            this.statusStrip.Location = new System.Drawing.Point(0, 678);
            this.statusStrip.Name = "statusStrip";
            this.statusStrip.Size = new System.Drawing.Size(1024, 22);
            this.statusStrip.TabIndex = 4;
            this.statusStrip.Text = "statusStrip";
            // 
            // toolStripStatusLabel
            // 
            this.toolStripStatusLabel.Name = "toolStripStatusLabel";
            this.toolStripStatusLabel.Text = "Ready";
            // 
            // toolStripProgressBar
            // 
            this.toolStripProgressBar.Name = "toolStripProgressBar";
            this.toolStripProgressBar.Size = new System.Drawing.Size(200, 16);
            this.toolStripProgressBar.Visible = false;
            // 
            // hpProEST
            // 
            this.hpProEST.HelpNamespace = "ProEST.chm";
            this.bgACADLoad.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgACADLoad_DoWork);
            this.bgACADLoad.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgACADLoad_RunWorkerCompleted);
            this.bgFormLoad.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgFormLoad_RunWorkerCompleted);
            this.bgTerrian.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgTerrian_DoWork);
            // 
            // ProESTMDI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1024, 700);
            this.Controls.Add(this.statusStrip);
            this.Controls.Add(this.tbDraw3D);
            this.Controls.Add(this.tbStoreyData);
            this.Controls.Add(this.tbProject);
            this.Controls.Add(this.menuStrip);
            this.hpProEST.SetShowHelp(this, true);
            this.IsMdiContainer = true;
            this.MainMenuStrip = this.menuStrip;
            this.Name = "ProESTMDI";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ProESTMDI_FormClosing);
            this.Text = "MelnoNix";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.menuStrip.ResumeLayout(false);
            this.menuStrip.PerformLayout();
            this.tbProject.ResumeLayout(false);
            this.tbProject.PerformLayout();
            this.statusStrip.ResumeLayout(false);
            this.statusStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        /// <summary>
        /// MenuStrip, ToolStrip and StatusStrip dock Top, Top and Bottom by default. Controls.Add
        /// adds menuStrip last, and it docks first. The result stacks menuStrip, tbProject,
        /// tbStoreyData and tbDraw3D downward at y = 0, 24, 49 and 74, with statusStrip at the
        /// bottom.
        /// </summary>
        private System.Windows.Forms.MenuStrip menuStrip;
        private System.Windows.Forms.ToolStripMenuItem tsmProject;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectNew;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectNewPreparedDWG;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectNewImportFromDXF;
        private System.Windows.Forms.ToolStripMenuItem tsmImportFiles;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        /// <summary>
        /// This is the one Project entry with a caption but no children and no Click handler. Its
        /// drop-down is empty until it is filled after InitializeComponent.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem tsmProjectRecentFiles;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectOpenContainingFolder;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectClose;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        /// <summary>
        /// This item has both a drop-down and a Click handler. Clicking "DXF" itself runs
        /// dXFToolStripMenuItem_Click as well as opening the "All" sub-item.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem dXFToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem allToolStripMenuItem1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectOptions;
        private System.Windows.Forms.ToolStripMenuItem tsmProjectMailInfo;
        private System.Windows.Forms.ToolStripMenuItem tsmMembers;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersFootings;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersColumns;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersColumnCapitals;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersBeams;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersOuterWalls;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersWalls;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersOpenings;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersSlab;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersStairCase;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAdd;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddColumn;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddFooting;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddBeam;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddWall;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddSlab;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddStairCase;
        /// <summary>
        /// Like the DXF item, this parent has its own Click handler. Clicking "Add Column" runs
        /// addColumnToolStripMenuItem_Click, and hovering opens the four column-type children, each
        /// with its own handler.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem addColumnToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem generalColumnsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem slantedColumnsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem architecturalColumnsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem taperedColumnsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addColumncapsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem extraBeamsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem extraWallsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addSlabToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addStaircaseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addHelicalstaircaseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addRampToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addDiapharmRetWallToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addRetaingWallToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addPilesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addOpenExcavationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addRoofToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addRailingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addStailcaseRailingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addSlabRailingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addParapetWallToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersAddOpening;
        /// <summary>
        /// Although it is declared among the Members fields, this item is placed in the 3D Model
        /// menu, between Roofs and Railing.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelParapetWalls;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem tsmMembersCopy;
        private System.Windows.Forms.ToolStripMenuItem controlToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem controlUpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem controlAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem deleteOverlappingLinesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem foundationLevelManagerToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModel;
        private System.Windows.Forms.ToolStripMenuItem allToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem activeToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
        private System.Windows.Forms.ToolStripMenuItem foundationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem pCCToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem footingsToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem footingExcavationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem pilesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem diaphramToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelColumns;
        /// <summary>
        /// This is the Active Storey item under 3D Model &gt; Columns. The Active Storey item under
        /// Column Caps is a different field wired to activeStoreyToolStripMenuItem_Click_1, so the
        /// two run different handlers despite sharing a caption.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem allStoriesToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripMenuItem generalColumnsToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem slantedColumnsToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem architecturalColumnsToolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem allColumnsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelColumnCaps;
        private System.Windows.Forms.ToolStripMenuItem tsColCap3D;
        private System.Windows.Forms.ToolStripMenuItem allStoreysToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelBeams;
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem allStoriesToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelWalls;
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem allStoriesToolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelSlabs;
        private System.Windows.Forms.ToolStripMenuItem activeToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem allStoriesToolStripMenuItem4;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelStairCases;
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem allStoriesToolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem helicalToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmStairCase;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelRamps;
        /// <summary>
        /// This item sits under 3D Model &gt; Ramps, next to allStoreysToolStripMenuItem5.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem4;
        /// <summary>
        /// Despite its place in the numbering, this item is the Active Storey entry under Column
        /// Caps, not Ramps. It runs activeStoreyToolStripMenuItem_Click_1.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem activeStoreyToolStripMenuItem5;
        private System.Windows.Forms.ToolStripMenuItem allStoreysToolStripMenuItem5;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelRoofs;
        private System.Windows.Forms.ToolStripMenuItem roofToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem roofToolStripMenuItem1;
        /// <summary>
        /// This is the "Add Roof" entry inside 3D Model &gt; Roofs. It is wired to
        /// addRoofToolStripMenuItem_Click_1, not to the Members menu's
        /// addRoofToolStripMenuItem_Click, so the two "Add Roof" captions run different code.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem addRoofToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem railingToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator8;
        /// <summary>
        /// CheckOnClick starts checked. ToolStripMenuItem flips Checked before raising Click, so
        /// dEnableToolStripMenuItem_Click reads the new state: false after the first click, true
        /// after the second.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem dEnableToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmDetailing;
        /// <summary>
        /// From here through the BBS items, most detailing and BBS menu items are internal rather
        /// than private. Other classes in the assembly can therefore reach them, for example
        /// through ProESTMDI.ME.
        /// </summary>
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailing;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingFootings;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingFootingsPlanView;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingFootingsCrossSection;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingColumns;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingColumnsCurrentColumn;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingColumnsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingColumnsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingBeams;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingBeamsCurrentBeam;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingBeamsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingBeamsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingSlab;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingSlabCurrentPanel;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingSlabCurrentSlab;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingSlabCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingSlabAllFloors;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        /// <summary>
        /// This item shows "Current Slab Cross Section" under 2D Detailing &gt; Slabs, below a
        /// separator, and runs testToolStripMenuItem_Click.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem testToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCase;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCasePlanView;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCasePlanViewCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCasePlanViewAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCaseCrossSectionView;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCaseCrossSectionViewCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm2DDetailingStairCaseCrossSectionViewAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailing;
        /// <summary>
        /// This parent also has a Click handler, tsm3DDetailingFootings_Click. That handler fires
        /// when the Footings entry itself is clicked, separately from its Current Footing and All
        /// Footings children.
        /// </summary>
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingFootings;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingFootingsCurrentFooting;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingFootingsAllFootings;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingColumns;
        /// <summary>
        /// These three items are the children of 3D Detailing &gt; Columns. Unlike their internal
        /// siblings, they are private, so only this class can reach them.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelingColumnsCurrentColumn;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelingColumnsCurrentFloor;
        private System.Windows.Forms.ToolStripMenuItem tsm3DModelingColumnsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingBeams;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingBeamsCurrentBeam;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingBeamsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingBeamsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingSlabs;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingSlabsCurrentPanel;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingSlabsCurrentSlab;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingSlabsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingSlabsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingStairCase;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingStairCaseCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsm3DDetailingStairCaseAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBS;
        /// <summary>
        /// As with 3D Detailing &gt; Footings, this parent has its own Click handler alongside its
        /// two children.
        /// </summary>
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSFootings;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSFootingsCurrentFooting;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSFootingsAllFootings;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSColumns;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSColumnsCurrentColumn;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSColumnsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSColumnsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSBeams;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSBeamsCurrentBeam;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSBeamsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSBeamsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSSlabs;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSSlabsCurrentPanel;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSSlabsCurrentSlab;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSSlabsCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSSlabsAllFloors;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSStairCases;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSStairCasesCurrentFloor;
        internal System.Windows.Forms.ToolStripMenuItem tsmBBSStairCasesAllFloors;
        private System.Windows.Forms.ToolStripMenuItem tsmDesign;
        /// <summary>
        /// Both Design &gt; Columns and Design &gt; Beams are leaf items with handlers. Only Slabs
        /// has a Current Panel / Current Slab / Current Floor / All Floors drop-down here.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem tsmDesignColumns;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignBeams;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignSlab;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignSlabCurrentPanel;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignSlabCurrentSlab;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignSlabCurrentFloor;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignSlabAllFloors;
        private System.Windows.Forms.ToolStripMenuItem tsmDesignStairCase;
        private System.Windows.Forms.ToolStripMenuItem form1ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmAnalysis;
        private System.Windows.Forms.ToolStripMenuItem tsmAnalysisExportToStaad;
        private System.Windows.Forms.ToolStripMenuItem tsmAnalysisImportFromStaad;
        private System.Windows.Forms.ToolStripMenuItem tsmReports;
        private System.Windows.Forms.ToolStripMenuItem quantityBasedToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem voToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem shutteringToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reinforcementToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        private System.Windows.Forms.ToolStripMenuItem summaryToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem summeryToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator11;
        private System.Windows.Forms.ToolStripMenuItem publishToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem billingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cPWDToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator12;
        private System.Windows.Forms.ToolStripMenuItem contractorDetailsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecifications;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsGeneral;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsBeams;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsSlabs;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsColumns;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsFootings;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsStairCase;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsMaterails;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsGeometryLimitations;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsColorsAndSolids;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsBarShapes;
        private System.Windows.Forms.ToolStripMenuItem dDToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator13;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadings;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsLiveLoadings;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsLiveLoadingsFloors;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsLiveLoadingsRoofs;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsLiveLoadingsParapets;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsDeadLoadings;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsDeadLoadingsBuildingParts;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsLoadingsDeadLoadingsStores;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator14;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsSpecifications;
        private System.Windows.Forms.ToolStripMenuItem tsmSpecificationsDefaults;
        private System.Windows.Forms.ToolStripMenuItem tsmView;
        private System.Windows.Forms.ToolStripMenuItem tsmView3DView;
        private System.Windows.Forms.ToolStripMenuItem tsmReportsRailingImages;
        private System.Windows.Forms.ToolStripMenuItem tsmViewToolBars;
        /// <summary>
        /// These three toolbar toggles start checked and use CheckOnClick. Each Click handler
        /// therefore sees Checked already flipped, matching the toolbar's intended visibility after
        /// the click.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem tsmViewToolBarProject;
        private System.Windows.Forms.ToolStripMenuItem tsmViewToolBarStoreyData;
        private System.Windows.Forms.ToolStripMenuItem draw3DToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem toolsMenu;
        private System.Windows.Forms.ToolStripMenuItem optionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem refLinesToolStripMenuItem;
        /// <summary>
        /// This is also set as menuStrip.MdiWindowListItem. WinForms appends one entry per open MDI
        /// child, such as the View3D or ImageRailing windows, below "Start Page" and checks the
        /// active one.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem windowToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem startUpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsmHelp;
        private System.Windows.Forms.ToolStripMenuItem contentsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem indexToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tutorialsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator15;
        private System.Windows.Forms.ToolStripMenuItem licenseAgreementToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem feedbackToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem updateNowToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator16;
        private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
        private System.Windows.Forms.ToolStrip tbProject;
        /// <summary>
        /// This is the only item tbProject receives here. It shows text only and runs
        /// helpToolStripButton_Click.
        /// </summary>
        private System.Windows.Forms.ToolStripButton helpToolStripButton;
        /// <summary>
        /// Both tbStoreyData and tbDraw3D get a position and caption but no items in
        /// InitializeComponent.
        /// </summary>
        private System.Windows.Forms.ToolStrip tbStoreyData;
        private System.Windows.Forms.ToolStrip tbDraw3D;
        private System.Windows.Forms.StatusStrip statusStrip;
        /// <summary>
        /// The label starts as "Ready".
        /// </summary>
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel;
        /// <summary>
        /// The bar is 200 by 16 and starts hidden. It has to be made visible before any progress
        /// shows in the status strip.
        /// </summary>
        private System.Windows.Forms.ToolStripProgressBar toolStripProgressBar;
        /// <summary>
        /// HelpNamespace points at ProEST.chm. SetShowHelp(this, true) makes F1 on this form open
        /// that file.
        /// </summary>
        private System.Windows.Forms.HelpProvider hpProEST;
        /// <summary>
        /// DoWork runs on a thread-pool thread and must not touch controls. When the worker is
        /// started from the UI thread, RunWorkerCompleted is raised back on that thread, so
        /// bgACADLoad_RunWorkerCompleted can update the form.
        /// </summary>
        private System.ComponentModel.BackgroundWorker bgACADLoad;
        private System.ComponentModel.BackgroundWorker bgFootings;
        private System.ComponentModel.BackgroundWorker bgFormLoad;
        private System.ComponentModel.BackgroundWorker bgTerrian;

        /// <summary>
        /// Each click builds a fresh View3D. Repeated clicks open several independent 3D windows
        /// rather than activating an existing one.
        /// </summary>
        private void tsmView3DView_Click(object sender, System.EventArgs e)
        {
            View3D frm = new View3D();
            // IsMdiContainer is true on this form, which setting MdiParent requires. Setting it
            // before Show makes the window open inside the main window's client area and appear in
            // the Window menu list.
            frm.MdiParent = this;
            // Show is modeless, so the menu stays usable while the 3D view is open.
            frm.Show();
        }

        /// <summary>
        /// This follows the same pattern as the 3D view. Every click creates a new ImageRailing
        /// window as an MDI child.
        /// </summary>
        private void tsmReportsRailingImages_Click(object sender, System.EventArgs e)
        {
            ImageRailing frm = new ImageRailing();
            // This must be set before Show, or the window would open as a separate top-level form
            // outside the main window.
            frm.MdiParent = this;
            frm.Show();
        }
    }
}
