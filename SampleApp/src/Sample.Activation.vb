' Pauses and resumes rendering as this form gains and loses focus; while a batch runs, activation
' brings the batch window forward instead. Both activation handlers act only once the form is
' flagged as loaded. Changing the border color rebuilds a shared two-unit pen and repaints. The
' idle check reports whether the thread's message queue is empty, and the queue property forwards
' to a shared settings field.
Imports System.ComponentModel

Partial Public Class Sample
    Inherits System.Windows.Forms.Form

    Friend WithEvents rdMakePolygon As RadioButton
    Friend WithEvents rdDeletePoints As RadioButton
    Friend WithEvents rdEditAlpha As RadioButton
    Friend WithEvents rdDragVertices As RadioButton
    Friend WithEvents rdColorize As RadioButton
    Friend WithEvents lblEditALpha As Label
    Friend WithEvents txtEditAlpha As MyControls.NumberInputbox
    Friend WithEvents viewEdgeOver As Label
    Friend WithEvents viewVertexOver As Label
    Friend WithEvents viewFaceOver As Label
    Friend WithEvents viewAlpha As Label
    Friend WithEvents mousey As Label
    Friend WithEvents mousex As Label
    Friend WithEvents lblViewVertexOver As Label
    Friend WithEvents lblViewEdgeover As Label
    Friend WithEvents lblViewFaceOver As Label
    Friend WithEvents lblViewAlpha As Label
    Friend WithEvents lblmousey As Label
    Friend WithEvents lblmousex As Label
    Friend WithEvents lblEditShadow As Label
    Friend WithEvents txtEditShadow As MyControls.NumberInputbox
    Friend WithEvents lCurrentColor As System.Windows.Forms.Label
    Friend WithEvents btnCurrCol As System.Windows.Forms.Button
    Friend WithEvents lblCurrentColor As System.Windows.Forms.Label
    Friend WithEvents lblEditKeyboardInfo As System.Windows.Forms.Label
    Friend WithEvents cursorYellowCross As System.Windows.Forms.PictureBox
    Friend WithEvents cursorWhiteCross As System.Windows.Forms.PictureBox
    Friend WithEvents lblEditExperimental As System.Windows.Forms.Label
    Friend WithEvents picVOBJGridBack As System.Windows.Forms.Label
    Friend WithEvents btnEditModeHelp As System.Windows.Forms.Button
    Friend WithEvents btnImpDefHelp As System.Windows.Forms.Button
    Friend WithEvents btnAutoAdjHelp As System.Windows.Forms.Button
    Friend WithEvents btnAdjObjHelp As System.Windows.Forms.Button
    Friend WithEvents btnVOBJToolHelp As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator

    Private pen As System.Drawing.Pen
    Private Shared ReadOnly penWidth As Single = 2.0F
    Private m_borderColor As Color
    ''' <summary>
    ''' True only when no message of any kind is waiting for this thread. The zero flags argument
    ''' peeks without removing, so the queue is left unchanged.
    ''' </summary>
    Private ReadOnly Property AppStillIdle() As Boolean
        Get
            Dim msg As NativeMethods.Message
            Return Not NativeMethods.PeekMessage(msg, IntPtr.Zero, 0, 0, 0)
        End Get
    End Property
    <Browsable(True)>
    Public Property BorderColor() As Color
        Get
            Return m_borderColor
        End Get
        Set(value As Color)
            m_borderColor = Value
            ' The old pen is disposed before it is replaced so its GDI handle is released.
            ' Invalidate then repaints with the new color.
            If pen IsNot Nothing Then pen.Dispose()
            pen = New Pen(m_borderColor, penWidth)
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Both accessors go straight to the shared settings field, so the getter hands back that same
    ''' list and any edits through it change the shared state.
    ''' </summary>
    Public Property QueueList As List(Of String)
        Get
            Return SettingsGeneral.m_QueueList
        End Get
        Set(value As List(Of String))
            SettingsGeneral.m_QueueList = Value
        End Set
    End Property


#Region "Form"
    ''' <summary>
    ''' Rendering restarts only when no batch is running and the renderer was initialized. Setting
    ''' Changed marks the preview for a redraw when live DirectX rendering is switched off.
    ''' </summary>
    Private Sub Sample_Activated(sender As Object, e As System.EventArgs)
        If SettingsGeneral.Formloaded = True Then
            If SettingsGeneral.m_BatchIsRunning = False Then
                If RenderControls.RenderInitialized() = True Then
                    RenderControls.StartRenderer()
                    'Special case if render turned off
                    If mDirectXRender.Checked = False Then
                        SettingsGeneral.RenderPreview1.Changed = True
                    End If
                End If
            Else
                ' During a batch run the renderer stays stopped and focus is passed to the batch
                ' window.
                BatchProcessing.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops the renderer on focus loss whether or not a batch is running, pairing with
    ''' StartRenderer in the Activated handler.
    ''' </summary>
    Private Sub Sample_Deactivate(sender As Object, e As System.EventArgs)
        If SettingsGeneral.Formloaded = True Then
            If RenderControls.RenderInitialized() = True Then
                RenderControls.StopRenderer()
            End If
        End If
    End Sub

#End Region

End Class
