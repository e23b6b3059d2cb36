Imports System
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Runtime.serialization.Formatters.Binary
Imports System.Windows.Forms

Partial Public Class Sample
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field here is declared Friend WithEvents, so any code in the same assembly can reach
    ''' it. Any procedure of Sample whose Handles clause names the field is bound to that field's
    ''' events. Each field is Nothing until a control is assigned to it, because none of these
    ''' declarations has an initializer.
    ''' </summary>
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Assigning a new control to a WithEvents field such as this one moves the Handles-bound
    ''' handlers: they are detached from the previous instance and attached to the new one. Swapping
    ''' a control by assigning this field therefore keeps its handlers, but changing the form's
    ''' controls only through another reference does not.
    ''' </summary>
    Friend WithEvents AutoApply As MyControls.OnOffInputControl
    Friend WithEvents AutoRotate As MyControls.OnOffInputControl
    ''' <summary>
    ''' bCenterAll and btnCenterAll are separate fields of the same Button type, and each carries
    ''' its own Handles bindings. A change to one, or to a handler bound to it, leaves the other
    ''' untouched.
    ''' </summary>
    Friend WithEvents bCenterAll As System.Windows.Forms.Button
    Friend WithEvents bInputFolderIsOutput As System.Windows.Forms.Button
    Friend WithEvents bIsDefault As System.Windows.Forms.Button
    Friend WithEvents btnAdjSettingsClose As System.Windows.Forms.Button
    Friend WithEvents btnAdjSettingsSave As System.Windows.Forms.Button
    Friend WithEvents btnAdjSettingsSaveNew As System.Windows.Forms.Button
    Friend WithEvents btnAutoScale As System.Windows.Forms.Button
    Friend WithEvents btnCenterAll As System.Windows.Forms.Button
    Friend WithEvents btnCenterX As System.Windows.Forms.Button
    Friend WithEvents btnCenterY As System.Windows.Forms.Button
    Friend WithEvents btnCenterZ As System.Windows.Forms.Button
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents btnCloseObjAdj As System.Windows.Forms.Button
    Friend WithEvents btnFlipX As System.Windows.Forms.Button
    Friend WithEvents btnFlipY As System.Windows.Forms.Button
    Friend WithEvents btnFlipZ As System.Windows.Forms.Button
    Friend WithEvents btnGeneratePrimitive As System.Windows.Forms.Button
    Friend WithEvents btnimpDefClose As System.Windows.Forms.Button
    Friend WithEvents btnObjGenSettClose As System.Windows.Forms.Button
    Friend WithEvents btnRemoveUnused As System.Windows.Forms.Button
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents btnRound As System.Windows.Forms.Button
    Friend WithEvents btnScale As System.Windows.Forms.Button
    Friend WithEvents btnShift As System.Windows.Forms.Button
    Friend WithEvents btnStartProcessing As System.Windows.Forms.Button
    Friend WithEvents CenterObjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterX As MyControls.OnOffInputControl
    Friend WithEvents CenterY As MyControls.OnOffInputControl
    Friend WithEvents CenterZ As MyControls.OnOffInputControl
    Friend WithEvents CloneOff As System.Windows.Forms.PictureBox
    Friend WithEvents CloneOn As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' CloneSize, Distance and impDefOffset share the ThreeValWithAuto type. Events from each are
    ''' delivered only to handlers whose Handles clause names that particular field.
    ''' </summary>
    Friend WithEvents CloneSize As MyControls.ThreeValWithAuto
    Friend WithEvents CloneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Handles clauses refer to these fields by name. Renaming or removing a field here therefore
    ''' requires updating every Handles clause that names it, or the class no longer compiles.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtrlDown As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlLeft As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlMinus As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The Ctrl and CtrlOff PictureBox fields are declared as distinct pairs sharing the same
    ''' suffix. A handler bound to one member of a pair receives none of the other member's events
    ''' unless it names both fields.
    ''' </summary>
    Friend WithEvents CtrlOffDown As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlOffLeft As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlOffRight As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlOffUp As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlOffZDown As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlOffZUp As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlPlus As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlRight As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlUp As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlZDown As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlZup As System.Windows.Forms.PictureBox
    Friend WithEvents Distance As MyControls.ThreeValWithAuto
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlipX As MyControls.OnOffInputControl
    Friend WithEvents FlipY As MyControls.OnOffInputControl
    Friend WithEvents FlipZ As MyControls.OnOffInputControl
    ''' <summary>
    ''' FolderBrowserDialog1 and imgListObjGen are components rather than controls. As WithEvents
    ''' fields they can still be bound through Handles clauses, but they are not part of the form's
    ''' Controls collection.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mGalleryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgListObjGen As System.Windows.Forms.ImageList
    Friend WithEvents impDefAutoScale As MyControls.OnOffInputControl
    Friend WithEvents impDefCenterObject As MyControls.OnOffInputControl
    Friend WithEvents impDefColor As MyControls.RGBColorSlider
    Friend WithEvents impDefMerge As MyControls.OnOffInputControl
    Friend WithEvents impDefOffset As MyControls.ThreeValWithAuto
    Friend WithEvents impDefPrecision As MyControls.PrecisionInput
    Friend WithEvents impDefSF As MyControls.TextInputbox
    Friend WithEvents impDefShadow As MyControls.NumberInputbox
    Friend WithEvents ImportDefaultSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
