<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModifyMenu
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PanelButtonToEdit = New System.Windows.Forms.Panel()
        Me.ButtonGetImgLarge = New System.Windows.Forms.Button()
        Me.ButtonGetImgSmall = New System.Windows.Forms.Button()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.ButtonDelLarge = New System.Windows.Forms.Button()
        Me.ButtonDelSmall = New System.Windows.Forms.Button()
        Me.PanelContent = New System.Windows.Forms.Panel()
        Me.BtnHoverBackColor = New System.Windows.Forms.Button()
        Me.BtnBackColor = New System.Windows.Forms.Button()
        Me.CheckBoxTextBold = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelDemoText = New System.Windows.Forms.Label()
        Me.CheckBoxShowText = New System.Windows.Forms.CheckBox()
        Me.ButtonAaRGBText = New System.Windows.Forms.Button()
        Me.PanelForm = New System.Windows.Forms.Panel()
        Me.ButtonToDefault = New System.Windows.Forms.Button()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.ButtonAnular = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        Me.PanelTotal = New System.Windows.Forms.Panel()
        Me.ColorDialogRGB = New System.Windows.Forms.ColorDialog()
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelContent.SuspendLayout()
        Me.PanelForm.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelButtonToEdit
        '
        Me.PanelButtonToEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelButtonToEdit.Location = New System.Drawing.Point(86, 15)
        Me.PanelButtonToEdit.Name = "PanelButtonToEdit"
        Me.PanelButtonToEdit.Size = New System.Drawing.Size(120, 120)
        Me.PanelButtonToEdit.TabIndex = 0
        '
        'ButtonGetImgLarge
        '
        Me.ButtonGetImgLarge.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.ButtonGetImgLarge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGetImgLarge.Location = New System.Drawing.Point(242, 15)
        Me.ButtonGetImgLarge.Name = "ButtonGetImgLarge"
        Me.ButtonGetImgLarge.Size = New System.Drawing.Size(120, 120)
        Me.ButtonGetImgLarge.TabIndex = 1
        Me.ButtonGetImgLarge.UseVisualStyleBackColor = True
        '
        'ButtonGetImgSmall
        '
        Me.ButtonGetImgSmall.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.ButtonGetImgSmall.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGetImgSmall.Location = New System.Drawing.Point(390, 89)
        Me.ButtonGetImgSmall.Name = "ButtonGetImgSmall"
        Me.ButtonGetImgSmall.Size = New System.Drawing.Size(46, 46)
        Me.ButtonGetImgSmall.TabIndex = 2
        Me.ButtonGetImgSmall.UseVisualStyleBackColor = True
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.ForeColor = System.Drawing.Color.White
        Me.LabelName.Location = New System.Drawing.Point(83, 152)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 3
        Me.LabelName.Text = "Name"
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(86, 168)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(276, 20)
        Me.TextBoxName.TabIndex = 4
        '
        'ButtonDelLarge
        '
        Me.ButtonDelLarge.BackColor = System.Drawing.Color.White
        Me.ButtonDelLarge.FlatAppearance.BorderSize = 0
        Me.ButtonDelLarge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelLarge.Image = My.Resources.Resources.delete
        Me.ButtonDelLarge.Location = New System.Drawing.Point(362, 15)
        Me.ButtonDelLarge.Name = "ButtonDelLarge"
        Me.ButtonDelLarge.Padding = New System.Windows.Forms.Padding(0, 0, 1, 2)
        Me.ButtonDelLarge.Size = New System.Drawing.Size(26, 23)
        Me.ButtonDelLarge.TabIndex = 15
        Me.ButtonDelLarge.UseVisualStyleBackColor = False
        '
        'ButtonDelSmall
        '
        Me.ButtonDelSmall.BackColor = System.Drawing.Color.White
        Me.ButtonDelSmall.FlatAppearance.BorderSize = 0
        Me.ButtonDelSmall.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelSmall.Image = My.Resources.Resources.delete
        Me.ButtonDelSmall.Location = New System.Drawing.Point(436, 89)
        Me.ButtonDelSmall.Name = "ButtonDelSmall"
        Me.ButtonDelSmall.Padding = New System.Windows.Forms.Padding(0, 0, 1, 2)
        Me.ButtonDelSmall.Size = New System.Drawing.Size(26, 23)
        Me.ButtonDelSmall.TabIndex = 16
        Me.ButtonDelSmall.UseVisualStyleBackColor = False
        '
        'PanelContent
        '
        Me.PanelContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.PanelContent.Controls.Add(Me.BtnHoverBackColor)
        Me.PanelContent.Controls.Add(Me.BtnBackColor)
        Me.PanelContent.Controls.Add(Me.CheckBoxTextBold)
        Me.PanelContent.Controls.Add(Me.Label1)
        Me.PanelContent.Controls.Add(Me.LabelDemoText)
        Me.PanelContent.Controls.Add(Me.CheckBoxShowText)
        Me.PanelContent.Controls.Add(Me.ButtonAaRGBText)
        Me.PanelContent.Controls.Add(Me.ButtonDelSmall)
        Me.PanelContent.Controls.Add(Me.ButtonDelLarge)
        Me.PanelContent.Controls.Add(Me.TextBoxName)
        Me.PanelContent.Controls.Add(Me.LabelName)
        Me.PanelContent.Controls.Add(Me.ButtonGetImgSmall)
        Me.PanelContent.Controls.Add(Me.ButtonGetImgLarge)
        Me.PanelContent.Controls.Add(Me.PanelButtonToEdit)
        Me.PanelContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelContent.Location = New System.Drawing.Point(1, 46)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(571, 217)
        Me.PanelContent.TabIndex = 17
        '
        'BtnHoverBackColor
        '
        Me.BtnHoverBackColor.BackColor = System.Drawing.Color.White
        Me.BtnHoverBackColor.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnHoverBackColor.FlatAppearance.BorderSize = 0
        Me.BtnHoverBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHoverBackColor.Image = My.Resources.Resources.CursorFlecha
        Me.BtnHoverBackColor.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnHoverBackColor.Location = New System.Drawing.Point(56, 103)
        Me.BtnHoverBackColor.Name = "BtnHoverBackColor"
        Me.BtnHoverBackColor.Size = New System.Drawing.Size(22, 32)
        Me.BtnHoverBackColor.TabIndex = 41
        Me.BtnHoverBackColor.TabStop = False
        Me.BtnHoverBackColor.UseVisualStyleBackColor = False
        '
        'BtnBackColor
        '
        Me.BtnBackColor.BackColor = System.Drawing.Color.White
        Me.BtnBackColor.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnBackColor.FlatAppearance.BorderSize = 0
        Me.BtnBackColor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.BtnBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBackColor.Location = New System.Drawing.Point(26, 103)
        Me.BtnBackColor.Name = "BtnBackColor"
        Me.BtnBackColor.Size = New System.Drawing.Size(22, 32)
        Me.BtnBackColor.TabIndex = 40
        Me.BtnBackColor.TabStop = False
        Me.BtnBackColor.UseVisualStyleBackColor = False
        '
        'CheckBoxTextBold
        '
        Me.CheckBoxTextBold.AutoSize = True
        Me.CheckBoxTextBold.Location = New System.Drawing.Point(67, 42)
        Me.CheckBoxTextBold.Name = "CheckBoxTextBold"
        Me.CheckBoxTextBold.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTextBold.TabIndex = 38
        Me.CheckBoxTextBold.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(39, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Abc"
        '
        'LabelDemoText
        '
        Me.LabelDemoText.AutoSize = True
        Me.LabelDemoText.ForeColor = System.Drawing.Color.White
        Me.LabelDemoText.Location = New System.Drawing.Point(39, 20)
        Me.LabelDemoText.Name = "LabelDemoText"
        Me.LabelDemoText.Size = New System.Drawing.Size(26, 13)
        Me.LabelDemoText.TabIndex = 36
        Me.LabelDemoText.Text = "Abc"
        '
        'CheckBoxShowText
        '
        Me.CheckBoxShowText.AutoSize = True
        Me.CheckBoxShowText.Location = New System.Drawing.Point(67, 20)
        Me.CheckBoxShowText.Name = "CheckBoxShowText"
        Me.CheckBoxShowText.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxShowText.TabIndex = 35
        Me.CheckBoxShowText.UseVisualStyleBackColor = True
        '
        'ButtonAaRGBText
        '
        Me.ButtonAaRGBText.BackColor = System.Drawing.Color.White
        Me.ButtonAaRGBText.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaRGBText.FlatAppearance.BorderSize = 0
        Me.ButtonAaRGBText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaRGBText.Image = My.Resources.Resources.AaRGB
        Me.ButtonAaRGBText.Location = New System.Drawing.Point(43, 66)
        Me.ButtonAaRGBText.Name = "ButtonAaRGBText"
        Me.ButtonAaRGBText.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaRGBText.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaRGBText.TabIndex = 34
        Me.ButtonAaRGBText.TabStop = False
        Me.ButtonAaRGBText.UseVisualStyleBackColor = False
        '
        'PanelForm
        '
        Me.PanelForm.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.PanelForm.Controls.Add(Me.ButtonToDefault)
        Me.PanelForm.Controls.Add(Me.PictureBoxLogo)
        Me.PanelForm.Controls.Add(Me.ButtonAnular)
        Me.PanelForm.Controls.Add(Me.ButtonClose)
        Me.PanelForm.Controls.Add(Me.ButtonCerrar)
        Me.PanelForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelForm.Location = New System.Drawing.Point(1, 1)
        Me.PanelForm.Name = "PanelForm"
        Me.PanelForm.Size = New System.Drawing.Size(571, 45)
        Me.PanelForm.TabIndex = 18
        '
        'ButtonToDefault
        '
        Me.ButtonToDefault.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ButtonToDefault.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonToDefault.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonToDefault.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonToDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonToDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonToDefault.Location = New System.Drawing.Point(310, 7)
        Me.ButtonToDefault.Name = "ButtonToDefault"
        Me.ButtonToDefault.Size = New System.Drawing.Size(125, 23)
        Me.ButtonToDefault.TabIndex = 28
        Me.ButtonToDefault.Text = "Reset"
        Me.ButtonToDefault.UseVisualStyleBackColor = False
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxLogo.Image = My.Resources.Resources.icon_form2
        Me.PictureBoxLogo.Location = New System.Drawing.Point(4, 2)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.PictureBoxLogo.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxLogo.TabIndex = 26
        Me.PictureBoxLogo.TabStop = False
        '
        'ButtonAnular
        '
        Me.ButtonAnular.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ButtonAnular.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonAnular.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAnular.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonAnular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAnular.ForeColor = System.Drawing.Color.Red
        Me.ButtonAnular.Location = New System.Drawing.Point(182, 7)
        Me.ButtonAnular.Name = "ButtonAnular"
        Me.ButtonAnular.Size = New System.Drawing.Size(125, 23)
        Me.ButtonAnular.TabIndex = 25
        Me.ButtonAnular.Text = "Anular"
        Me.ButtonAnular.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ButtonClose.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonClose.Location = New System.Drawing.Point(438, 7)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(125, 23)
        Me.ButtonClose.TabIndex = 22
        Me.ButtonClose.Text = "Cerrar"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ButtonCerrar
        '
        Me.ButtonCerrar.BackColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderSize = 0
        Me.ButtonCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCerrar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonCerrar.Image = My.Resources.Resources.BtnDrag
        Me.ButtonCerrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.Location = New System.Drawing.Point(40, 4)
        Me.ButtonCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Size = New System.Drawing.Size(527, 30)
        Me.ButtonCerrar.TabIndex = 18
        Me.ButtonCerrar.TabStop = False
        Me.ButtonCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'PanelTotal
        '
        Me.PanelTotal.BackColor = System.Drawing.Color.White
        Me.PanelTotal.Controls.Add(Me.PanelContent)
        Me.PanelTotal.Controls.Add(Me.PanelForm)
        Me.PanelTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTotal.Location = New System.Drawing.Point(4, 4)
        Me.PanelTotal.Name = "PanelTotal"
        Me.PanelTotal.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelTotal.Size = New System.Drawing.Size(573, 264)
        Me.PanelTotal.TabIndex = 17
        '
        'ColorDialogRGB
        '
        '
        'ToolTipMain
        '
        Me.ToolTipMain.IsBalloon = True
        '
        'FormModifyMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(581, 272)
        Me.Controls.Add(Me.PanelTotal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormModifyMenu"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormModify"
        Me.PanelContent.ResumeLayout(False)
        Me.PanelContent.PerformLayout()
        Me.PanelForm.ResumeLayout(False)
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTotal.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelButtonToEdit As System.Windows.Forms.Panel
    Friend WithEvents ButtonGetImgLarge As System.Windows.Forms.Button
    Friend WithEvents ButtonGetImgSmall As System.Windows.Forms.Button
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDelLarge As System.Windows.Forms.Button
    Friend WithEvents ButtonDelSmall As System.Windows.Forms.Button
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents PanelForm As System.Windows.Forms.Panel
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents ButtonAnular As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents PictureBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents PanelTotal As System.Windows.Forms.Panel
    Friend WithEvents ButtonAaRGBText As System.Windows.Forms.Button
    Friend WithEvents CheckBoxShowText As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDemoText As System.Windows.Forms.Label
    Friend WithEvents ColorDialogRGB As System.Windows.Forms.ColorDialog
    Friend WithEvents CheckBoxTextBold As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnBackColor As System.Windows.Forms.Button
    Friend WithEvents BtnHoverBackColor As System.Windows.Forms.Button
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonToDefault As System.Windows.Forms.Button
End Class
