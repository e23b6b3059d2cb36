Partial Public Class Sample
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sample))
        '
        'NewObjectName
        '
        Me.NewObjectName.isError = False
        Me.NewObjectName.Location = New System.Drawing.Point(127, 15)
        Me.NewObjectName.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewObjectName.Name = "NewObjectName"
        Me.NewObjectName.NormalBackColor = System.Drawing.Color.Black
        Me.NewObjectName.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewObjectName.RegExCheck = "^[^/?*<>|]+$"
        Me.NewObjectName.Size = New System.Drawing.Size(100, 21)
        Me.NewObjectName.TabIndex = 209
        Me.NewObjectName.Text = "Object"
        Me.NewObjectName.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'lblNewColorSchema
        '
        Me.lblNewColorSchema.AutoSize = True
        Me.lblNewColorSchema.BackColor = System.Drawing.Color.Transparent
        Me.lblNewColorSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewColorSchema.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewColorSchema.Location = New System.Drawing.Point(157, 228)
        Me.lblNewColorSchema.Name = "lblNewColorSchema"
        Me.lblNewColorSchema.Size = New System.Drawing.Size(97, 15)
        Me.lblNewColorSchema.TabIndex = 208
        Me.lblNewColorSchema.Text = "Color Schema"
        '
        'lblColorMax
        '
        Me.lblColorMax.AutoSize = True
        Me.lblColorMax.BackColor = System.Drawing.Color.Transparent
        Me.lblColorMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColorMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblColorMax.Location = New System.Drawing.Point(17, 104)
        Me.lblColorMax.Name = "lblColorMax"
        Me.lblColorMax.Size = New System.Drawing.Size(72, 15)
        Me.lblColorMax.TabIndex = 207
        Me.lblColorMax.Text = "Color Max"
        '
        'lblNewColorMin
        '
        Me.lblNewColorMin.AutoSize = True
        Me.lblNewColorMin.BackColor = System.Drawing.Color.Transparent
        Me.lblNewColorMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewColorMin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewColorMin.Location = New System.Drawing.Point(17, 80)
        Me.lblNewColorMin.Name = "lblNewColorMin"
        Me.lblNewColorMin.Size = New System.Drawing.Size(69, 15)
        Me.lblNewColorMin.TabIndex = 206
        Me.lblNewColorMin.Text = "Color Min"
        '
        'lblNewOffset
        '
        Me.lblNewOffset.AutoSize = True
        Me.lblNewOffset.BackColor = System.Drawing.Color.Transparent
        Me.lblNewOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewOffset.Location = New System.Drawing.Point(17, 48)
        Me.lblNewOffset.Name = "lblNewOffset"
        Me.lblNewOffset.Size = New System.Drawing.Size(44, 15)
        Me.lblNewOffset.TabIndex = 205
        Me.lblNewOffset.Text = "Offset"
        '
        'NewOffset
        '
        Me.NewOffset.Auto = False
        Me.NewOffset.AutoSize = True
        Me.NewOffset.AutovalidateValues = True
        Me.NewOffset.BackColor = System.Drawing.Color.Transparent
        Me.NewOffset.DataType = MyControls.Globals.DataTypes.Decimal
        Me.NewOffset.DefaultValue = CType(0, Object)
        Me.NewOffset.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewOffset.ErrorForeColor = System.Drawing.Color.White
        Me.NewOffset.ExtendedCheck = MyControls.Globals.ExtendedCheck.None
        Me.NewOffset.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NewOffset.LabelFontColor = System.Drawing.Color.Yellow
        Me.NewOffset.LabelValue1 = "X:"
        Me.NewOffset.LabelValue2 = "Y:"
        Me.NewOffset.LabelValue3 = "Z:"
        Me.NewOffset.Location = New System.Drawing.Point(85, 45)
        Me.NewOffset.Name = "NewOffset"
        Me.NewOffset.PanelBackColor = System.Drawing.Color.Transparent
        Me.NewOffset.PanelForeColor = System.Drawing.Color.Empty
        Me.NewOffset.Prop = False
        Me.NewOffset.Scale = 0
        Me.NewOffset.ShowAuto = False
        Me.NewOffset.ShowProp = False
        Me.NewOffset.Size = New System.Drawing.Size(378, 29)
        Me.NewOffset.TabIndex = 204
        Me.NewOffset.TextBackColor = System.Drawing.Color.Black
        Me.NewOffset.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewOffset.X = 0
        Me.NewOffset.Y = 0
        Me.NewOffset.Z = 0
        '
        'NewColorMax
        '
        Me.NewColorMax.B = 255
        Me.NewColorMax.BackColor = System.Drawing.Color.Transparent
        Me.NewColorMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMax.G = 128
        Me.NewColorMax.LabelFont = New System.Drawing.Font("Arial Black", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NewColorMax.LabelFontColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMax.Location = New System.Drawing.Point(85, 101)
        Me.NewColorMax.Name = "NewColorMax"
        Me.NewColorMax.R = 128
        Me.NewColorMax.RGBValueBackColor = System.Drawing.Color.Black
        Me.NewColorMax.RGBValueFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NewColorMax.RGBValueFontColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMax.Size = New System.Drawing.Size(378, 29)
        Me.NewColorMax.TabIndex = 203
        '
        'NewColorMin
        '
        Me.NewColorMin.B = 128
        Me.NewColorMin.BackColor = System.Drawing.Color.Transparent
        Me.NewColorMin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMin.G = 0
        Me.NewColorMin.LabelFont = New System.Drawing.Font("Arial Black", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NewColorMin.LabelFontColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMin.Location = New System.Drawing.Point(85, 76)
        Me.NewColorMin.Name = "NewColorMin"
        Me.NewColorMin.R = 0
        Me.NewColorMin.RGBValueBackColor = System.Drawing.Color.Black
        Me.NewColorMin.RGBValueFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NewColorMin.RGBValueFontColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewColorMin.Size = New System.Drawing.Size(378, 29)
        Me.NewColorMin.TabIndex = 202
        '
        'NewColorSchema
        '
        Me.NewColorSchema.BackColor = System.Drawing.Color.Transparent
        Me.NewColorSchema.Location = New System.Drawing.Point(260, 217)
        Me.NewColorSchema.Name = "NewColorSchema"
        Me.NewColorSchema.Schema = 1
        Me.NewColorSchema.Size = New System.Drawing.Size(182, 36)
        Me.NewColorSchema.TabIndex = 201
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(384, 6)
        '
        'Sample
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = Global.SampleApp.My.Resources.Resources.FormBg1
        Me.ClientSize = New System.Drawing.Size(3811, 1092)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnVOBJToolHelp)
        Me.Controls.Add(Me.picVOBJGridBack)
        Me.Controls.Add(Me.cursorWhiteCross)
        Me.Controls.Add(Me.cursorYellowCross)
        Me.Controls.Add(Me.pView)
        Me.Controls.Add(Me.pEditMesh)
        Me.Controls.Add(Me.TabEditBox)
        Me.Controls.Add(Me.ColorListControl1)
        Me.Controls.Add(Me.btnViewMode)
        Me.Controls.Add(Me.btnEditMode)
        Me.Controls.Add(Me.TabInfoBox)
        Me.Controls.Add(Me.TabColorBox)
        Me.Controls.Add(Me.ppreview)
        Me.Controls.Add(Me.ColorGrid1)
        Me.Controls.Add(Me.ppanel2)
        Me.Controls.Add(Me.btnSecret)
        Me.Controls.Add(Me.pSecret)
        Me.Controls.Add(Me.lblPreview)
        Me.Controls.Add(Me.pObjAdj)
        Me.Controls.Add(Me.pImpDef)
        Me.Controls.Add(Me.pObjGenSettings)
        Me.Controls.Add(Me.pVOBJAdjSettings)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnQuitApplication)
        Me.Controls.Add(Me.lblUniSF)
        Me.Controls.Add(Me.AutoRotate)
        Me.Controls.Add(Me.lblAutoRotate)
        Me.Controls.Add(Me.pViewCtrl)
        Me.Controls.Add(Me.picInVisible)
        Me.Controls.Add(Me.picVisible)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pRenderMode)
        Me.Controls.Add(Me.pInfo)
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.preview)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Sample"
        Me.Text = "VOBJLib Tool"
        Me.TabControl1.ResumeLayout(False)
        Me.TabInfos.ResumeLayout(False)
        Me.TabWarnings.ResumeLayout(False)
        Me.TabDebug.ResumeLayout(False)
        CType(Me.preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pInfo.ResumeLayout(False)
        Me.pInfo.PerformLayout()
        Me.pRenderMode.ResumeLayout(False)
        Me.pVOBJAdjSettings.ResumeLayout(False)
        Me.pVOBJAdjSettings.PerformLayout()
        CType(Me.CloneOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CloneOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInVisible, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVisible, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pObjAdj.ResumeLayout(False)
        Me.pObjAdj.PerformLayout()
        Me.pAdjEffectRipple.ResumeLayout(False)
        Me.pAdjEffectRipple.PerformLayout()
        CType(Me.imgAdjEffectTabRipple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAdjEffectTabClone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pAdjEffectClone.ResumeLayout(False)
        Me.pAdjEffectClone.PerformLayout()
        Me.pView.ResumeLayout(False)
        Me.pViewCtrl.ResumeLayout(False)
        CType(Me.CtrlOffZDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlOffRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlOffLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlOffUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlOffDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlOffZUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlZDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlZup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabColorBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabInfoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pEditMesh.ResumeLayout(False)
        Me.pEditMesh.PerformLayout()
        CType(Me.txtEditShadow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabEditBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cursorYellowCross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cursorWhiteCross, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pSecret.ResumeLayout(False)
        Me.pSecret.PerformLayout()
        CType(Me.ninps1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pImpDef.ResumeLayout(False)
        Me.pImpDef.PerformLayout()
        CType(Me.impDefShadow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pObjGenSettings.ResumeLayout(False)
        Me.pObjGenSettings.PerformLayout()
        CType(Me.picObjectGen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstPrimitives, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeg4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeg3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeg2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewSeg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewShadow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
