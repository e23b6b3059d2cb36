Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports SourceGrid2
Imports SourceGrid2.DataGrid
Imports System.Media
Imports MyControls
Imports System
Imports System.Threading
Imports VOBJClasses


Partial Public Class Sample
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bCenterAll = New System.Windows.Forms.Button
        Me.btnCenterAll = New System.Windows.Forms.Button
        Me.btnCenterZ = New System.Windows.Forms.Button
        Me.btnCenterY = New System.Windows.Forms.Button
        Me.btnCenterX = New System.Windows.Forms.Button
        Me.btnFlipZ = New System.Windows.Forms.Button
        Me.btnFlipY = New System.Windows.Forms.Button
        Me.btnRemoveUnused = New System.Windows.Forms.Button
        Me.btnFlipX = New System.Windows.Forms.Button
        Me.btnShift = New System.Windows.Forms.Button
        Me.btnRotate = New System.Windows.Forms.Button
        Me.btnAutoScale = New System.Windows.Forms.Button
        Me.btnScale = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.btnAdjSettingsClose = New System.Windows.Forms.Button
        Me.btnCloseObjAdj = New System.Windows.Forms.Button
        Me.btnQuitApplication = New System.Windows.Forms.Button
        Me.btnSecret = New System.Windows.Forms.Button
        Me.btnClone = New System.Windows.Forms.Button
        Me.btnAdjRipple = New System.Windows.Forms.Button
        Me.lblAdjRippleShift = New System.Windows.Forms.Label
        Me.lblAdjRippleAmplitude = New System.Windows.Forms.Label
        Me.lblAdjRippleWaveLength = New System.Windows.Forms.Label
        Me.btnSecretPanelClose = New System.Windows.Forms.Button
        Me.btnimpDefClose = New System.Windows.Forms.Button
        Me.btnObjGenHelp = New System.Windows.Forms.Button
        Me.btnObjGenSettClose = New System.Windows.Forms.Button
        Me.btnEditModeHelp = New System.Windows.Forms.Button
        Me.btnImpDefHelp = New System.Windows.Forms.Button
        Me.btnAdjObjHelp = New System.Windows.Forms.Button
        Me.btnAutoAdjHelp = New System.Windows.Forms.Button
        Me.btnVOBJToolHelp = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabInfos = New System.Windows.Forms.TabPage
        Me.mInfo = New System.Windows.Forms.RichTextBox
        Me.TabWarnings = New System.Windows.Forms.TabPage
        Me.mWarnings = New System.Windows.Forms.RichTextBox
        Me.TabDebug = New System.Windows.Forms.TabPage
        Me.mDebug = New System.Windows.Forms.RichTextBox
        Me.MsgTabsIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.preview = New System.Windows.Forms.PictureBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mSave = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mExportVobjTo3DBall = New System.Windows.Forms.ToolStripMenuItem
        Me.mRecent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mBatchProcess = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2OBJ = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2RWX = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2WRL = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2VRML2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2OFF = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2PLYA = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchVOBJ2PLYB = New System.Windows.Forms.ToolStripMenuItem
        Me.mBatchALL2VOBJ = New System.Windows.Forms.ToolStripMenuItem
        Me.mVOBJBatch = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CenterObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mCenterX = New System.Windows.Forms.ToolStripMenuItem
        Me.mCenterY = New System.Windows.Forms.ToolStripMenuItem
        Me.mCenterZ = New System.Windows.Forms.ToolStripMenuItem
        Me.mCenterAll = New System.Windows.Forms.ToolStripMenuItem
        Me.FlipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mFlipX = New System.Windows.Forms.ToolStripMenuItem
        Me.mFlipY = New System.Windows.Forms.ToolStripMenuItem
        Me.mFlipZ = New System.Windows.Forms.ToolStripMenuItem
        Me.mScale = New System.Windows.Forms.ToolStripMenuItem
        Me.mAutoScale = New System.Windows.Forms.ToolStripMenuItem
        Me.mScaleX = New System.Windows.Forms.ToolStripTextBox
        Me.mScaleY = New System.Windows.Forms.ToolStripTextBox
        Me.mScaleZ = New System.Windows.Forms.ToolStripTextBox
        Me.ShiftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mShiftX = New System.Windows.Forms.ToolStripTextBox
        Me.mShiftY = New System.Windows.Forms.ToolStripTextBox
        Me.mShiftZ = New System.Windows.Forms.ToolStripTextBox
        Me.RotateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mRotateX = New System.Windows.Forms.ToolStripTextBox
        Me.mRotateY = New System.Windows.Forms.ToolStripTextBox
        Me.mRotateZ = New System.Windows.Forms.ToolStripTextBox
        Me.CloneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mCloneShiftX = New System.Windows.Forms.ToolStripTextBox
        Me.mCloneShiftY = New System.Windows.Forms.ToolStripTextBox
        Me.mCloneShiftZ = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mCloneScaleX = New System.Windows.Forms.ToolStripTextBox
        Me.mCloneScaleY = New System.Windows.Forms.ToolStripTextBox
        Me.mCloneScaleZ = New System.Windows.Forms.ToolStripTextBox
        Me.RoudingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mRoundingNone = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRounding8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mRound = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mOpenManPanel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mRemoveUnused = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ManualEditObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenameObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mbox = New System.Windows.Forms.ToolStripMenuItem
        Me.mCheckerCube = New System.Windows.Forms.ToolStripMenuItem
        Me.mcog = New System.Windows.Forms.ToolStripMenuItem
        Me.mcone = New System.Windows.Forms.ToolStripMenuItem
        Me.mcube = New System.Windows.Forms.ToolStripMenuItem
        Me.mcylinder = New System.Windows.Forms.ToolStripMenuItem
        Me.mparallel4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mgem = New System.Windows.Forms.ToolStripMenuItem
        Me.mgrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mhemisphere = New System.Windows.Forms.ToolStripMenuItem
        Me.mparallel1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mLumpedTorus = New System.Windows.Forms.ToolStripMenuItem
        Me.mpyramid = New System.Windows.Forms.ToolStripMenuItem
        Me.mparallel3 = New System.Windows.Forms.ToolStripMenuItem
        Me.msphere = New System.Windows.Forms.ToolStripMenuItem
        Me.mSpiralTorus = New System.Windows.Forms.ToolStripMenuItem
        Me.mstar = New System.Windows.Forms.ToolStripMenuItem
        Me.mtetrahedron = New System.Windows.Forms.ToolStripMenuItem
        Me.mtorus1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mtorus2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mparallel2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mTwistedTorus = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mOpenGenPanel = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoRotateONOFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenderSpecialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenderSolidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenderGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenderPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ObjectAutoManipulationSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportDefaultSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OverwriteSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mOverwOver = New System.Windows.Forms.ToolStripMenuItem
        Me.mOverwSkip = New System.Windows.Forms.ToolStripMenuItem
        Me.mOverwAsk = New System.Windows.Forms.ToolStripMenuItem
        Me.mOverwRenNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mOverwRenExist = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mSkipDupeObjsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mDebugMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mShowWarnings = New System.Windows.Forms.ToolStripMenuItem
        Me.mDirectXRender = New System.Windows.Forms.ToolStripMenuItem
        Me.mGalleryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GalleryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UpdatesExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pInfo = New System.Windows.Forms.Panel
        Me.lblOInfoFileName = New System.Windows.Forms.Label
        Me.lblSourceFile = New MyControls.PartialPathDisplayLabel
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblOffZ = New System.Windows.Forms.Label
        Me.lblOInfoOffsetZ = New System.Windows.Forms.Label
        Me.lblOffY = New System.Windows.Forms.Label
        Me.lblOInfoOffsetY = New System.Windows.Forms.Label
        Me.lblOffX = New System.Windows.Forms.Label
        Me.lblMaxSize = New System.Windows.Forms.Label
        Me.lblOInfoMaxSize = New System.Windows.Forms.Label
        Me.lblMinSize = New System.Windows.Forms.Label
        Me.lblMaxZ = New System.Windows.Forms.Label
        Me.lblOInfoMaxZ = New System.Windows.Forms.Label
        Me.lblMaxY = New System.Windows.Forms.Label
        Me.lblOInfoMaxY = New System.Windows.Forms.Label
        Me.lblMaxX = New System.Windows.Forms.Label
        Me.lblMinZ = New System.Windows.Forms.Label
        Me.lblOInfoMinZ = New System.Windows.Forms.Label
        Me.lblMinY = New System.Windows.Forms.Label
        Me.lblOInfoMinY = New System.Windows.Forms.Label
        Me.lblMinX = New System.Windows.Forms.Label
        Me.lblSizeZ = New System.Windows.Forms.Label
        Me.lblOInfoSizeZ = New System.Windows.Forms.Label
        Me.lblSizeY = New System.Windows.Forms.Label
        Me.lblOInfoSizeY = New System.Windows.Forms.Label
        Me.lblSizeX = New System.Windows.Forms.Label
        Me.lblAnimZ = New System.Windows.Forms.Label
        Me.lblOInfoAnimZ = New System.Windows.Forms.Label
        Me.lblAnimY = New System.Windows.Forms.Label
        Me.lblOInfoAnimY = New System.Windows.Forms.Label
        Me.lblAnimX = New System.Windows.Forms.Label
        Me.lblOInfoMinSize = New System.Windows.Forms.Label
        Me.lblOInfoOffsetX = New System.Windows.Forms.Label
        Me.lblOInfoMaxX = New System.Windows.Forms.Label
        Me.lblOInfoMinX = New System.Windows.Forms.Label
        Me.lblOInfoSizeX = New System.Windows.Forms.Label
        Me.lblOInfoAnimX = New System.Windows.Forms.Label
        Me.lblAnims = New System.Windows.Forms.Label
        Me.lblEdges = New System.Windows.Forms.Label
        Me.lblOInfoAnims = New System.Windows.Forms.Label
        Me.lblOInfoEdges = New System.Windows.Forms.Label
        Me.lblPolys = New System.Windows.Forms.Label
        Me.lblPoints = New System.Windows.Forms.Label
        Me.lblColors = New System.Windows.Forms.Label
        Me.lblOInfoPoly = New System.Windows.Forms.Label
        Me.lblOInfoPoints = New System.Windows.Forms.Label
        Me.lblOInfoColors = New System.Windows.Forms.Label
        Me.lblFX = New System.Windows.Forms.Label
        Me.lblOInfoFx = New System.Windows.Forms.Label
        Me.lblOInfoName = New System.Windows.Forms.Label
        Me.pRenderMode = New System.Windows.Forms.Panel
        Me.rdRenderSpecial = New System.Windows.Forms.RadioButton
        Me.rdRenderPoints = New System.Windows.Forms.RadioButton
        Me.rdRenderGrid = New System.Windows.Forms.RadioButton
        Me.rdRenderSolid = New System.Windows.Forms.RadioButton
        Me.pVOBJAdjSettings = New System.Windows.Forms.Panel
        Me.lblSavedFader = New MyControls.FadingLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.bInputFolderIsOutput = New System.Windows.Forms.Button
        Me.btnStartProcessing = New System.Windows.Forms.Button
        Me.CenterZ = New MyControls.OnOffInputControl
        Me.CenterY = New MyControls.OnOffInputControl
        Me.CenterX = New MyControls.OnOffInputControl
        Me.Position = New MyControls.ThreeValWithAuto
        Me.ObjSize = New MyControls.ThreeValWithAuto
        Me.CloneSize = New MyControls.ThreeValWithAuto
        Me.iPrecision = New MyControls.PrecisionInput
        Me.iRotate = New MyControls.RotationAnglesInputControl
        Me.Distance = New MyControls.ThreeValWithAuto
        Me.FlipZ = New MyControls.OnOffInputControl
        Me.FlipY = New MyControls.OnOffInputControl
        Me.FlipX = New MyControls.OnOffInputControl
        Me.lblClone = New System.Windows.Forms.Label
        Me.SettingsList = New System.Windows.Forms.ListBox
        Me.btnAdjSettingsSaveNew = New System.Windows.Forms.Button
        Me.bIsDefault = New System.Windows.Forms.Button
        Me.lblDefault = New System.Windows.Forms.Label
        Me.lblSettName = New System.Windows.Forms.Label
        Me.SetName = New System.Windows.Forms.TextBox
        Me.btnAdjSettingsSave = New System.Windows.Forms.Button
        Me.lblAutoApply = New System.Windows.Forms.Label
        Me.lblRemUnused = New System.Windows.Forms.Label
        Me.lblPrecision = New System.Windows.Forms.Label
        Me.lblCenterAll = New System.Windows.Forms.Label
        Me.CloneOff = New System.Windows.Forms.PictureBox
        Me.CloneOn = New System.Windows.Forms.PictureBox
        Me.lblCloneSize = New System.Windows.Forms.Label
        Me.lblCloneDistance = New System.Windows.Forms.Label
        Me.lblflip = New System.Windows.Forms.Label
        Me.lblCenter = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblRotate = New System.Windows.Forms.Label
        Me.lblPosition = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.RemUnused = New MyControls.OnOffInputControl
        Me.AutoApply = New MyControls.OnOffInputControl
        Me.picInVisible = New System.Windows.Forms.PictureBox
        Me.picVisible = New System.Windows.Forms.PictureBox
        Me.pObjAdj = New System.Windows.Forms.Panel
        Me.pAdjEffectRipple = New System.Windows.Forms.Panel
        Me.lstAdjRippleAxis = New System.Windows.Forms.ComboBox
        Me.lblAdjRippleAxis = New System.Windows.Forms.Label
        Me.txtAdjRippleShift = New MyControls.TextInputbox
        Me.txtAdjRippleAmplitude = New MyControls.TextInputbox
        Me.txtAdjRippleWaveLength = New MyControls.TextInputbox
        Me.lblAdjEffectBorderRight = New System.Windows.Forms.Label
        Me.lblAdjEffectBorderLeft = New System.Windows.Forms.Label
        Me.lblAdjEffectBorderBottom = New System.Windows.Forms.Label
        Me.lblAdjEffectBorderTop = New System.Windows.Forms.Label
        Me.imgAdjEffectTabRipple = New System.Windows.Forms.PictureBox
        Me.imgAdjEffectTabClone = New System.Windows.Forms.PictureBox
        Me.pAdjEffectClone = New System.Windows.Forms.Panel
        Me.lblAdjScaleClone = New System.Windows.Forms.Label
        Me.cscale = New MyControls.ThreeValWithAuto
        Me.cshift = New MyControls.ThreeValWithAuto
        Me.lblAdjShiftClone = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnRound = New System.Windows.Forms.Button
        Me.aprecision = New MyControls.PrecisionInput
        Me.rotate = New MyControls.RotationAnglesInputControl
        Me.scaleo = New MyControls.ThreeValWithAuto
        Me.shift = New MyControls.ThreeValWithAuto
        Me.imgListObjGen = New System.Windows.Forms.ImageList(Me.components)
        Me.lblAutoRotate = New System.Windows.Forms.Label
        Me.pView = New System.Windows.Forms.Panel
        Me.viewEdgeOver = New System.Windows.Forms.Label
        Me.viewVertexOver = New System.Windows.Forms.Label
        Me.viewFaceOver = New System.Windows.Forms.Label
        Me.viewAlpha = New System.Windows.Forms.Label
        Me.mousey = New System.Windows.Forms.Label
        Me.mousex = New System.Windows.Forms.Label
        Me.lblViewVertexOver = New System.Windows.Forms.Label
        Me.lblViewEdgeover = New System.Windows.Forms.Label
        Me.lblViewFaceOver = New System.Windows.Forms.Label
        Me.lblViewAlpha = New System.Windows.Forms.Label
        Me.lblmousey = New System.Windows.Forms.Label
        Me.lblmousex = New System.Windows.Forms.Label
        Me.viewyoff = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.viewzoff = New System.Windows.Forms.Label
        Me.viewxoff = New System.Windows.Forms.Label
        Me.viewzangle = New System.Windows.Forms.Label
        Me.viewyangle = New System.Windows.Forms.Label
        Me.viewxangle = New System.Windows.Forms.Label
        Me.viewpos = New System.Windows.Forms.Label
        Me.lblviewzoff = New System.Windows.Forms.Label
        Me.lblviewyoff = New System.Windows.Forms.Label
        Me.lblviewxoff = New System.Windows.Forms.Label
        Me.lblviewzangle = New System.Windows.Forms.Label
        Me.lblviewyangle = New System.Windows.Forms.Label
        Me.lblviewxangle = New System.Windows.Forms.Label
        Me.lblviewpos = New System.Windows.Forms.Label
        Me.pViewCtrl = New System.Windows.Forms.Panel
        Me.CtrlOffZDown = New System.Windows.Forms.PictureBox
        Me.CtrlOffRight = New System.Windows.Forms.PictureBox
        Me.CtrlOffLeft = New System.Windows.Forms.PictureBox
        Me.CtrlOffUp = New System.Windows.Forms.PictureBox
        Me.CtrlOffDown = New System.Windows.Forms.PictureBox
        Me.CtrlOffZUp = New System.Windows.Forms.PictureBox
        Me.CtrlZDown = New System.Windows.Forms.PictureBox
        Me.CtrlZup = New System.Windows.Forms.PictureBox
        Me.CtrlMinus = New System.Windows.Forms.PictureBox
        Me.CtrlPlus = New System.Windows.Forms.PictureBox
        Me.CtrlLeft = New System.Windows.Forms.PictureBox
        Me.CtrlRight = New System.Windows.Forms.PictureBox
        Me.CtrlDown = New System.Windows.Forms.PictureBox
        Me.CtrlUp = New System.Windows.Forms.PictureBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblPreview = New System.Windows.Forms.Button
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.imgMnuStrip = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.BobsList = New System.Windows.Forms.ImageList(Me.components)
        Me.ppanel2 = New System.Windows.Forms.Panel
        Me.TabsImgs = New System.Windows.Forms.ImageList(Me.components)
        Me.TabColorBox = New System.Windows.Forms.PictureBox
        Me.TabInfoBox = New System.Windows.Forms.PictureBox
        Me.ColorGrid1 = New MyControls.ColorGrid
        Me.lblUniSF = New MyControls.FadingLabel
        Me.AutoRotate = New MyControls.OnOffInputControl
        Me.ColorListControl1 = New MyControls.ColorListControl
        Me.imgAdjTabsOn = New System.Windows.Forms.ImageList(Me.components)
        Me.imgAdjTabsOff = New System.Windows.Forms.ImageList(Me.components)
        Me.pEditMesh = New System.Windows.Forms.Panel
        Me.lblEditExperimental = New System.Windows.Forms.Label
        Me.lblEditKeyboardInfo = New System.Windows.Forms.Label
        Me.lCurrentColor = New System.Windows.Forms.Label
        Me.btnCurrCol = New System.Windows.Forms.Button
        Me.lblCurrentColor = New System.Windows.Forms.Label
        Me.lblEditShadow = New System.Windows.Forms.Label
        Me.txtEditShadow = New MyControls.NumberInputbox
        Me.lblEditALpha = New System.Windows.Forms.Label
        Me.txtEditAlpha = New MyControls.NumberInputbox
        Me.rdEditAlpha = New System.Windows.Forms.RadioButton
        Me.rdDragVertices = New System.Windows.Forms.RadioButton
        Me.rdColorize = New System.Windows.Forms.RadioButton
        Me.rdMakePolygon = New System.Windows.Forms.RadioButton
        Me.rdDeletePoints = New System.Windows.Forms.RadioButton
        Me.rdDeleteEdges = New System.Windows.Forms.RadioButton
        Me.rdDeletePolyons = New System.Windows.Forms.RadioButton
        Me.rdMergeTriangles = New System.Windows.Forms.RadioButton
        Me.TabEditBox = New System.Windows.Forms.PictureBox
        Me.cursorYellowCross = New System.Windows.Forms.PictureBox
        Me.cursorWhiteCross = New System.Windows.Forms.PictureBox
        Me.picVOBJGridBack = New System.Windows.Forms.Label
        Me.btnViewMode = New MyControls.GButton
        Me.btnEditMode = New MyControls.GButton
        Me.ppreview = New SampleApp.CustomPanel
        Me.pSecret = New SampleApp.CustomPanel
        Me.inps3 = New MyControls.TextInputbox
        Me.inps2 = New MyControls.TextInputbox
        Me.inps1 = New MyControls.TextInputbox
        Me.ninps1 = New MyControls.NumberInputbox
        Me.colinps2 = New MyControls.RGBColorInput
        Me.colinps1 = New MyControls.RGBColorInput
        Me.btns8 = New System.Windows.Forms.Button
        Me.btns7 = New System.Windows.Forms.Button
        Me.btns6 = New System.Windows.Forms.Button
        Me.btns5 = New System.Windows.Forms.Button
        Me.btns4 = New System.Windows.Forms.Button
        Me.lbls3 = New System.Windows.Forms.Label
        Me.lbls2 = New System.Windows.Forms.Label
        Me.lbls1 = New System.Windows.Forms.Label
        Me.lbltxts1 = New System.Windows.Forms.Label
        Me.lbltxts2 = New System.Windows.Forms.Label
        Me.btns3 = New System.Windows.Forms.Button
        Me.btns2 = New System.Windows.Forms.Button
        Me.btnS1 = New System.Windows.Forms.Button
        Me.txts2 = New System.Windows.Forms.TextBox
        Me.txts1 = New System.Windows.Forms.TextBox
        Me.lblPanelSecret = New System.Windows.Forms.Label
        Me.pImpDef = New SampleApp.CustomPanel
        Me.lblImpDefOrAutoScale = New System.Windows.Forms.Label
        Me.lblImpDefRemUnusedDataPoints = New System.Windows.Forms.Label
        Me.lblImpDefRemUnusedColors = New System.Windows.Forms.Label
        Me.ImpDefRemUnusedDataPoints = New MyControls.OnOffInputControl
        Me.lblImpDefRemUnusedObj = New System.Windows.Forms.Label
        Me.ImpDefRemUnusedColors = New MyControls.OnOffInputControl
        Me.lblImportDefaultsHdr = New System.Windows.Forms.Label
        Me.bInputFolderIsOutputM2VBatch = New System.Windows.Forms.Button
        Me.btnMesh2VOBJBatch = New System.Windows.Forms.Button
        Me.lblImpDefAlpha = New System.Windows.Forms.Label
        Me.lblimpDefMerge = New System.Windows.Forms.Label
        Me.impDefMerge = New MyControls.OnOffInputControl
        Me.lblimpDefSF = New System.Windows.Forms.Label
        Me.impDefSF = New MyControls.TextInputbox
        Me.lblimpDefAutoScale = New System.Windows.Forms.Label
        Me.impDefAutoScale = New MyControls.OnOffInputControl
        Me.lblimpDefCenterObject = New System.Windows.Forms.Label
        Me.impDefCenterObject = New MyControls.OnOffInputControl
        Me.lblimpDefPrecision = New System.Windows.Forms.Label
        Me.impDefColor = New MyControls.RGBColorSlider
        Me.impDefPrecision = New MyControls.PrecisionInput
        Me.impDefShadow = New MyControls.NumberInputbox
        Me.lblimpDefShadow = New System.Windows.Forms.Label
        Me.lblimpDefColor = New System.Windows.Forms.Label
        Me.lblimpDefOffset = New System.Windows.Forms.Label
        Me.impDefOffset = New MyControls.ThreeValWithAuto
        Me.pObjGenSettings = New SampleApp.CustomPanel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblNoPrimitives = New System.Windows.Forms.Label
        Me.picObjectGen = New System.Windows.Forms.PictureBox
        Me.btnGeneratePrimitive = New System.Windows.Forms.Button
        Me.lstPrimitives = New System.Windows.Forms.DataGridView
        Me.ObjID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ObjName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblNewSeg4 = New System.Windows.Forms.Label
        Me.lblNewSeg3 = New System.Windows.Forms.Label
        Me.lblNewSeg2 = New System.Windows.Forms.Label
        Me.lblNewSeg1 = New System.Windows.Forms.Label
        Me.NewSeg4 = New MyControls.NumberInputbox
        Me.NewSeg3 = New MyControls.NumberInputbox
        Me.NewSeg2 = New MyControls.NumberInputbox
        Me.NewSeg1 = New MyControls.NumberInputbox
        Me.lblNewDepth = New System.Windows.Forms.Label
        Me.NewDepth = New MyControls.TextInputbox
        Me.lblNewHeight = New System.Windows.Forms.Label
        Me.NewHeight = New MyControls.TextInputbox
        Me.lblNewWidth = New System.Windows.Forms.Label
        Me.NewWidth = New MyControls.TextInputbox
        Me.lblNewLoop = New System.Windows.Forms.Label
        Me.NewLoop = New MyControls.TextInputbox
        Me.lblNewAmp = New System.Windows.Forms.Label
        Me.NewAmp = New MyControls.TextInputbox
        Me.lblNewRad2 = New System.Windows.Forms.Label
        Me.NewRad2 = New MyControls.TextInputbox
        Me.lblNewRad1 = New System.Windows.Forms.Label
        Me.NewRad1 = New MyControls.TextInputbox
        Me.NewAlpha = New MyControls.NumberInputbox
        Me.NewShadow = New MyControls.NumberInputbox
        Me.lblNewObjectName = New System.Windows.Forms.Label
        Me.lblNewAlpha = New System.Windows.Forms.Label
        Me.lblNewShadow = New System.Windows.Forms.Label
        Me.NewObjectName = New MyControls.TextInputbox
        Me.lblNewColorSchema = New System.Windows.Forms.Label
        Me.lblColorMax = New System.Windows.Forms.Label
        Me.lblNewColorMin = New System.Windows.Forms.Label
        Me.lblNewOffset = New System.Windows.Forms.Label
        Me.NewOffset = New MyControls.ThreeValWithAuto
        Me.NewColorMax = New MyControls.RGBColorInput
        Me.NewColorMin = New MyControls.RGBColorInput
        Me.NewColorSchema = New MyControls.ColorSchema
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.TabControl1.SuspendLayout()
        Me.TabInfos.SuspendLayout()
        Me.TabWarnings.SuspendLayout()
        Me.TabDebug.SuspendLayout()
        CType(Me.preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.pInfo.SuspendLayout()
        Me.pRenderMode.SuspendLayout()
        Me.pVOBJAdjSettings.SuspendLayout()
        CType(Me.CloneOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CloneOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInVisible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVisible, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pObjAdj.SuspendLayout()
        Me.pAdjEffectRipple.SuspendLayout()
        CType(Me.imgAdjEffectTabRipple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAdjEffectTabClone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pAdjEffectClone.SuspendLayout()
        Me.pView.SuspendLayout()
        Me.pViewCtrl.SuspendLayout()
        CType(Me.CtrlOffZDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlOffRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlOffLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlOffUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlOffDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlOffZUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlZDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlZup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabColorBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabInfoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pEditMesh.SuspendLayout()
        CType(Me.txtEditShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabEditBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cursorYellowCross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cursorWhiteCross, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pSecret.SuspendLayout()
        CType(Me.ninps1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pImpDef.SuspendLayout()
        CType(Me.impDefShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pObjGenSettings.SuspendLayout()
        CType(Me.picObjectGen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstPrimitives, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeg4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeg3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeg2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewSeg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Quick Help"
        '
        'bCenterAll
        '
        Me.bCenterAll.BackColor = System.Drawing.Color.Red
        Me.bCenterAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bCenterAll.Font = New System.Drawing.Font("BigNoodleTitling", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bCenterAll.ForeColor = System.Drawing.Color.White
        Me.bCenterAll.Location = New System.Drawing.Point(451, 7)
        Me.bCenterAll.Name = "bCenterAll"
        Me.bCenterAll.Size = New System.Drawing.Size(35, 21)
        Me.bCenterAll.TabIndex = 19
        Me.bCenterAll.Tag = "0"
        Me.bCenterAll.Text = "all"
        Me.ToolTip1.SetToolTip(Me.bCenterAll, "Center Object on All-3 Axis")
        Me.bCenterAll.UseVisualStyleBackColor = False
        '
        'btnCenterAll
        '
        Me.btnCenterAll.BackColor = System.Drawing.Color.Teal
        Me.btnCenterAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCenterAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCenterAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCenterAll.Location = New System.Drawing.Point(218, 48)
        Me.btnCenterAll.Name = "btnCenterAll"
        Me.btnCenterAll.Size = New System.Drawing.Size(64, 22)
        Me.btnCenterAll.TabIndex = 209
        Me.btnCenterAll.Tag = "ca"
        Me.btnCenterAll.Text = "Cntr All"
        Me.ToolTip1.SetToolTip(Me.btnCenterAll, "Center Object on X, Y and Z Axis")
        Me.btnCenterAll.UseVisualStyleBackColor = False
        '
        'btnCenterZ
        '
        Me.btnCenterZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCenterZ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCenterZ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCenterZ.Location = New System.Drawing.Point(156, 48)
        Me.btnCenterZ.Name = "btnCenterZ"
        Me.btnCenterZ.Size = New System.Drawing.Size(57, 22)
        Me.btnCenterZ.TabIndex = 208
        Me.btnCenterZ.Tag = "cz"
        Me.btnCenterZ.Text = "Cntr Z"
        Me.ToolTip1.SetToolTip(Me.btnCenterZ, "Center Object on Z-Axis")
        Me.btnCenterZ.UseVisualStyleBackColor = False
        '
        'btnCenterY
        '
        Me.btnCenterY.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.btnCenterY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCenterY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCenterY.Location = New System.Drawing.Point(93, 48)
        Me.btnCenterY.Name = "btnCenterY"
        Me.btnCenterY.Size = New System.Drawing.Size(57, 22)
        Me.btnCenterY.TabIndex = 207
        Me.btnCenterY.Tag = "cy"
        Me.btnCenterY.Text = "Cntr Y"
        Me.ToolTip1.SetToolTip(Me.btnCenterY, "Center Object on Y-Axis")
        Me.btnCenterY.UseVisualStyleBackColor = False
        '
        'btnCenterX
        '
        Me.btnCenterX.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.btnCenterX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCenterX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCenterX.Location = New System.Drawing.Point(30, 48)
        Me.btnCenterX.Name = "btnCenterX"
        Me.btnCenterX.Size = New System.Drawing.Size(57, 22)
        Me.btnCenterX.TabIndex = 206
        Me.btnCenterX.Tag = "cx"
        Me.btnCenterX.Text = "Cntr X"
        Me.ToolTip1.SetToolTip(Me.btnCenterX, "Center Object on X-Axis")
        Me.btnCenterX.UseVisualStyleBackColor = False
        '
        'btnFlipZ
        '
        Me.btnFlipZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFlipZ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlipZ.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFlipZ.Location = New System.Drawing.Point(156, 20)
        Me.btnFlipZ.Name = "btnFlipZ"
        Me.btnFlipZ.Size = New System.Drawing.Size(57, 22)
        Me.btnFlipZ.TabIndex = 205
        Me.btnFlipZ.Tag = "fz"
        Me.btnFlipZ.Text = "Flip Z"
        Me.ToolTip1.SetToolTip(Me.btnFlipZ, "Flip Object on Z-Axis")
        Me.btnFlipZ.UseVisualStyleBackColor = False
        '
        'btnFlipY
        '
        Me.btnFlipY.BackColor = System.Drawing.Color.Blue
        Me.btnFlipY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlipY.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFlipY.Location = New System.Drawing.Point(93, 20)
        Me.btnFlipY.Name = "btnFlipY"
        Me.btnFlipY.Size = New System.Drawing.Size(57, 22)
        Me.btnFlipY.TabIndex = 204
        Me.btnFlipY.Tag = "fy"
        Me.btnFlipY.Text = "Flip Y"
        Me.ToolTip1.SetToolTip(Me.btnFlipY, "Flip Object on Y-Axis")
        Me.btnFlipY.UseVisualStyleBackColor = False
        '
        'btnRemoveUnused
        '
        Me.btnRemoveUnused.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemoveUnused.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemoveUnused.Location = New System.Drawing.Point(368, 41)
        Me.btnRemoveUnused.Name = "btnRemoveUnused"
        Me.btnRemoveUnused.Size = New System.Drawing.Size(116, 22)
        Me.btnRemoveUnused.TabIndex = 203
        Me.btnRemoveUnused.Text = "Rem Unused"
        Me.ToolTip1.SetToolTip(Me.btnRemoveUnused, "Remove Unused Data Points and Unused Colors")
        Me.btnRemoveUnused.UseVisualStyleBackColor = False
        '
        'btnFlipX
        '
        Me.btnFlipX.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(172, Byte), Integer))
        Me.btnFlipX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlipX.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFlipX.Location = New System.Drawing.Point(30, 20)
        Me.btnFlipX.Name = "btnFlipX"
        Me.btnFlipX.Size = New System.Drawing.Size(57, 22)
        Me.btnFlipX.TabIndex = 201
        Me.btnFlipX.Tag = "fx"
        Me.btnFlipX.Text = "Flip X"
        Me.ToolTip1.SetToolTip(Me.btnFlipX, "Flip Object on X-Axis")
        Me.btnFlipX.UseVisualStyleBackColor = False
        '
        'btnShift
        '
        Me.btnShift.BackColor = System.Drawing.Color.Magenta
        Me.btnShift.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnShift.Location = New System.Drawing.Point(383, 97)
        Me.btnShift.Name = "btnShift"
        Me.btnShift.Size = New System.Drawing.Size(101, 22)
        Me.btnShift.TabIndex = 241
        Me.btnShift.Text = "Shift"
        Me.ToolTip1.SetToolTip(Me.btnShift, "Shift/Translate Object")
        Me.btnShift.UseVisualStyleBackColor = False
        '
        'btnRotate
        '
        Me.btnRotate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRotate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRotate.Location = New System.Drawing.Point(383, 125)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(101, 22)
        Me.btnRotate.TabIndex = 240
        Me.btnRotate.Text = "Rotate"
        Me.ToolTip1.SetToolTip(Me.btnRotate, "Rotate Object")
        Me.btnRotate.UseVisualStyleBackColor = False
        '
        'btnAutoScale
        '
        Me.btnAutoScale.BackColor = System.Drawing.Color.Purple
        Me.btnAutoScale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAutoScale.Location = New System.Drawing.Point(434, 153)
        Me.btnAutoScale.Name = "btnAutoScale"
        Me.btnAutoScale.Size = New System.Drawing.Size(50, 22)
        Me.btnAutoScale.TabIndex = 239
        Me.btnAutoScale.Text = "Auto"
        Me.ToolTip1.SetToolTip(Me.btnAutoScale, "Autoscale Object")
        Me.btnAutoScale.UseVisualStyleBackColor = False
        '
        'btnScale
        '
        Me.btnScale.BackColor = System.Drawing.Color.Purple
        Me.btnScale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScale.Location = New System.Drawing.Point(383, 153)
        Me.btnScale.Name = "btnScale"
        Me.btnScale.Size = New System.Drawing.Size(52, 22)
        Me.btnScale.TabIndex = 238
        Me.btnScale.Text = "Scale"
        Me.ToolTip1.SetToolTip(Me.btnScale, "Scale Object")
        Me.btnScale.UseVisualStyleBackColor = False
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblName.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.Yellow
        Me.lblName.Location = New System.Drawing.Point(104, 6)
        Me.lblName.Name = "lblName"
        Me.lblName.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblName.Size = New System.Drawing.Size(226, 18)
        Me.lblName.TabIndex = 7
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblName, "Double Click to Change the Name of the Object")
        '
        'btnClearAll
        '
        Me.btnClearAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClearAll.CausesValidation = False
        Me.btnClearAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearAll.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnClearAll.Location = New System.Drawing.Point(273, 12)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(79, 23)
        Me.btnClearAll.TabIndex = 52
        Me.btnClearAll.Text = "Clear All"
        Me.ToolTip1.SetToolTip(Me.btnClearAll, "Clear All Messages")
        Me.btnClearAll.UseVisualStyleBackColor = False
        '
        'btnAdjSettingsClose
        '
        Me.btnAdjSettingsClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAdjSettingsClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdjSettingsClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjSettingsClose.Location = New System.Drawing.Point(1042, 14)
        Me.btnAdjSettingsClose.Name = "btnAdjSettingsClose"
        Me.btnAdjSettingsClose.Size = New System.Drawing.Size(27, 25)
        Me.btnAdjSettingsClose.TabIndex = 200
        Me.btnAdjSettingsClose.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnAdjSettingsClose, "Close Auto Adjustment Settings Panel")
        Me.btnAdjSettingsClose.UseVisualStyleBackColor = False
        '
        'btnCloseObjAdj
        '
        Me.btnCloseObjAdj.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCloseObjAdj.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCloseObjAdj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseObjAdj.Location = New System.Drawing.Point(1046, 16)
        Me.btnCloseObjAdj.Name = "btnCloseObjAdj"
        Me.btnCloseObjAdj.Size = New System.Drawing.Size(27, 25)
        Me.btnCloseObjAdj.TabIndex = 200
        Me.btnCloseObjAdj.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnCloseObjAdj, "Close Object Adjustment Panel")
        Me.btnCloseObjAdj.UseVisualStyleBackColor = False
        '
        'btnQuitApplication
        '
        Me.btnQuitApplication.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnQuitApplication.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnQuitApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuitApplication.ForeColor = System.Drawing.Color.White
        Me.btnQuitApplication.Location = New System.Drawing.Point(1513, 129)
        Me.btnQuitApplication.Name = "btnQuitApplication"
        Me.btnQuitApplication.Size = New System.Drawing.Size(27, 25)
        Me.btnQuitApplication.TabIndex = 10002
        Me.btnQuitApplication.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnQuitApplication, "Quit Application")
        Me.btnQuitApplication.UseVisualStyleBackColor = False
        '
        'btnSecret
        '
        Me.btnSecret.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSecret.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSecret.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecret.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSecret.Location = New System.Drawing.Point(2725, 2)
        Me.btnSecret.Name = "btnSecret"
        Me.btnSecret.Size = New System.Drawing.Size(20, 20)
        Me.btnSecret.TabIndex = 10005
        Me.btnSecret.Text = "*"
        Me.ToolTip1.SetToolTip(Me.btnSecret, "Don't Click me, I am secret bitch!")
        Me.btnSecret.UseVisualStyleBackColor = False
        Me.btnSecret.Visible = False
        '
        'btnClone
        '
        Me.btnClone.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClone.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClone.Location = New System.Drawing.Point(357, 83)
        Me.btnClone.Name = "btnClone"
        Me.btnClone.Size = New System.Drawing.Size(70, 34)
        Me.btnClone.TabIndex = 249
        Me.btnClone.Text = "Clone"
        Me.ToolTip1.SetToolTip(Me.btnClone, "Clone (Shift and Scale) Object")
        Me.btnClone.UseVisualStyleBackColor = False
        '
        'btnAdjRipple
        '
        Me.btnAdjRipple.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAdjRipple.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdjRipple.Location = New System.Drawing.Point(314, 75)
        Me.btnAdjRipple.Name = "btnAdjRipple"
        Me.btnAdjRipple.Size = New System.Drawing.Size(70, 36)
        Me.btnAdjRipple.TabIndex = 249
        Me.btnAdjRipple.Text = "Ripple"
        Me.ToolTip1.SetToolTip(Me.btnAdjRipple, "Transform Object and Create Ripple Effect")
        Me.btnAdjRipple.UseVisualStyleBackColor = False
        '
        'lblAdjRippleShift
        '
        Me.lblAdjRippleShift.AutoSize = True
        Me.lblAdjRippleShift.BackColor = System.Drawing.Color.Transparent
        Me.lblAdjRippleShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjRippleShift.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblAdjRippleShift.Location = New System.Drawing.Point(86, 91)
        Me.lblAdjRippleShift.Name = "lblAdjRippleShift"
        Me.lblAdjRippleShift.Size = New System.Drawing.Size(36, 15)
        Me.lblAdjRippleShift.TabIndex = 253
        Me.lblAdjRippleShift.Text = "Shift"
        Me.ToolTip1.SetToolTip(Me.lblAdjRippleShift, "shift the start of the wave. should be 0 - < wave length")
        '
        'lblAdjRippleAmplitude
        '
        Me.lblAdjRippleAmplitude.AutoSize = True
        Me.lblAdjRippleAmplitude.BackColor = System.Drawing.Color.Transparent
        Me.lblAdjRippleAmplitude.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjRippleAmplitude.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblAdjRippleAmplitude.Location = New System.Drawing.Point(52, 56)
        Me.lblAdjRippleAmplitude.Name = "lblAdjRippleAmplitude"
        Me.lblAdjRippleAmplitude.Size = New System.Drawing.Size(71, 15)
        Me.lblAdjRippleAmplitude.TabIndex = 248
        Me.lblAdjRippleAmplitude.Text = "Amplitude"
        Me.ToolTip1.SetToolTip(Me.lblAdjRippleAmplitude, "The height of a wave. Recommended is about half the wave length")
        '
        'lblAdjRippleWaveLength
        '
        Me.lblAdjRippleWaveLength.AutoSize = True
        Me.lblAdjRippleWaveLength.BackColor = System.Drawing.Color.Transparent
        Me.lblAdjRippleWaveLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjRippleWaveLength.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblAdjRippleWaveLength.Location = New System.Drawing.Point(38, 22)
        Me.lblAdjRippleWaveLength.Name = "lblAdjRippleWaveLength"
        Me.lblAdjRippleWaveLength.Size = New System.Drawing.Size(85, 15)
        Me.lblAdjRippleWaveLength.TabIndex = 245
        Me.lblAdjRippleWaveLength.Text = "Wave length"
        Me.ToolTip1.SetToolTip(Me.lblAdjRippleWaveLength, "Use a third of the size of the object on the selected axis for best result")
        '
        'btnSecretPanelClose
        '
        Me.btnSecretPanelClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSecretPanelClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSecretPanelClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecretPanelClose.Location = New System.Drawing.Point(1044, 16)
        Me.btnSecretPanelClose.Name = "btnSecretPanelClose"
        Me.btnSecretPanelClose.Size = New System.Drawing.Size(27, 25)
        Me.btnSecretPanelClose.TabIndex = 200
        Me.btnSecretPanelClose.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnSecretPanelClose, "Close Secret Panel")
        Me.btnSecretPanelClose.UseVisualStyleBackColor = False
        '
        'btnimpDefClose
        '
        Me.btnimpDefClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnimpDefClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnimpDefClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnimpDefClose.Location = New System.Drawing.Point(1044, 16)
        Me.btnimpDefClose.Name = "btnimpDefClose"
        Me.btnimpDefClose.Size = New System.Drawing.Size(27, 25)
        Me.btnimpDefClose.TabIndex = 200
        Me.btnimpDefClose.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnimpDefClose, "Close Import Defaults Settings Panel")
        Me.btnimpDefClose.UseVisualStyleBackColor = False
        '
        'btnObjGenHelp
        '
        Me.btnObjGenHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnObjGenHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnObjGenHelp.FlatAppearance.BorderSize = 2
        Me.btnObjGenHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnObjGenHelp.Location = New System.Drawing.Point(1002, 15)
        Me.btnObjGenHelp.Name = "btnObjGenHelp"
        Me.btnObjGenHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnObjGenHelp.TabIndex = 10005
        Me.btnObjGenHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnObjGenHelp, "Object Generator Help")
        Me.btnObjGenHelp.UseVisualStyleBackColor = False
        '
        'btnObjGenSettClose
        '
        Me.btnObjGenSettClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnObjGenSettClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnObjGenSettClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnObjGenSettClose.Location = New System.Drawing.Point(1042, 13)
        Me.btnObjGenSettClose.Name = "btnObjGenSettClose"
        Me.btnObjGenSettClose.Size = New System.Drawing.Size(27, 25)
        Me.btnObjGenSettClose.TabIndex = 200
        Me.btnObjGenSettClose.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnObjGenSettClose, "Close Object Generator Panel")
        Me.btnObjGenSettClose.UseVisualStyleBackColor = False
        '
        'btnEditModeHelp
        '
        Me.btnEditModeHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnEditModeHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditModeHelp.FlatAppearance.BorderSize = 2
        Me.btnEditModeHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditModeHelp.ForeColor = System.Drawing.Color.White
        Me.btnEditModeHelp.Location = New System.Drawing.Point(447, 6)
        Me.btnEditModeHelp.Name = "btnEditModeHelp"
        Me.btnEditModeHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnEditModeHelp.TabIndex = 10006
        Me.btnEditModeHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnEditModeHelp, "Edit Mode Help")
        Me.btnEditModeHelp.UseVisualStyleBackColor = False
        '
        'btnImpDefHelp
        '
        Me.btnImpDefHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnImpDefHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImpDefHelp.FlatAppearance.BorderSize = 2
        Me.btnImpDefHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImpDefHelp.ForeColor = System.Drawing.Color.White
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub

End Class
