<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMsgBox))
        Me.ButtonDefault = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBoxInformEllavia = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUseSecurityCopy = New System.Windows.Forms.CheckBox()
        Me.LabelClosing = New System.Windows.Forms.Label()
        Me.TextBoxMsg = New System.Windows.Forms.TextBox()
        Me.ButtonAlternative = New System.Windows.Forms.Button()
        Me.ButtonIcon = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonDefault
        '
        Me.ButtonDefault.BackColor = System.Drawing.Color.LightGray
        Me.ButtonDefault.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonDefault.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDefault.Location = New System.Drawing.Point(256, 220)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(146, 23)
        Me.ButtonDefault.TabIndex = 1
        Me.ButtonDefault.Text = "Default"
        Me.ButtonDefault.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Panel1.Controls.Add(Me.CheckBoxInformEllavia)
        Me.Panel1.Controls.Add(Me.CheckBoxUseSecurityCopy)
        Me.Panel1.Controls.Add(Me.LabelClosing)
        Me.Panel1.Controls.Add(Me.TextBoxMsg)
        Me.Panel1.Controls.Add(Me.ButtonAlternative)
        Me.Panel1.Controls.Add(Me.ButtonIcon)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.ButtonCerrar)
        Me.Panel1.Controls.Add(Me.ButtonDefault)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(414, 259)
        Me.Panel1.TabIndex = 16
        '
        'CheckBoxInformEllavia
        '
        Me.CheckBoxInformEllavia.AutoSize = True
        Me.CheckBoxInformEllavia.ForeColor = System.Drawing.Color.White
        Me.CheckBoxInformEllavia.Location = New System.Drawing.Point(83, 168)
        Me.CheckBoxInformEllavia.Name = "CheckBoxInformEllavia"
        Me.CheckBoxInformEllavia.Size = New System.Drawing.Size(320, 17)
        Me.CheckBoxInformEllavia.TabIndex = 23
        Me.CheckBoxInformEllavia.Text = "Inform"
        Me.CheckBoxInformEllavia.UseVisualStyleBackColor = True
        '
        'CheckBoxUseSecurityCopy
        '
        Me.CheckBoxUseSecurityCopy.AutoSize = True
        Me.CheckBoxUseSecurityCopy.ForeColor = System.Drawing.Color.White
        Me.CheckBoxUseSecurityCopy.Location = New System.Drawing.Point(83, 186)
        Me.CheckBoxUseSecurityCopy.Name = "CheckBoxUseSecurityCopy"
        Me.CheckBoxUseSecurityCopy.Size = New System.Drawing.Size(320, 17)
        Me.CheckBoxUseSecurityCopy.TabIndex = 24
        Me.CheckBoxUseSecurityCopy.Text = "Security copy"
        Me.CheckBoxUseSecurityCopy.UseVisualStyleBackColor = True
        '
        'LabelClosing
        '
        Me.LabelClosing.ForeColor = System.Drawing.Color.White
        Me.LabelClosing.Location = New System.Drawing.Point(83, 204)
        Me.LabelClosing.Name = "LabelClosing"
        Me.LabelClosing.Size = New System.Drawing.Size(320, 14)
        Me.LabelClosing.TabIndex = 25
        Me.LabelClosing.Text = "Closing"
        '
        'TextBoxMsg
        '
        Me.TextBoxMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.TextBoxMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxMsg.ForeColor = System.Drawing.Color.White
        Me.TextBoxMsg.Location = New System.Drawing.Point(83, 46)
        Me.TextBoxMsg.Multiline = True
        Me.TextBoxMsg.ReadOnly = True
        Me.TextBoxMsg.Name = "TextBoxMsg"
        Me.TextBoxMsg.Size = New System.Drawing.Size(320, 119)
        Me.TextBoxMsg.TabIndex = 22
        '
        'ButtonAlternative
        '
        Me.ButtonAlternative.BackColor = System.Drawing.Color.LightGray
        Me.ButtonAlternative.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAlternative.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonAlternative.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAlternative.Location = New System.Drawing.Point(81, 220)
        Me.ButtonAlternative.Name = "ButtonAlternative"
        Me.ButtonAlternative.Size = New System.Drawing.Size(146, 23)
        Me.ButtonAlternative.TabIndex = 2
        Me.ButtonAlternative.Text = "Alternative"
        Me.ButtonAlternative.UseVisualStyleBackColor = False
        '
        'ButtonIcon
        '
        Me.ButtonIcon.AutoSize = True
        Me.ButtonIcon.BackColor = System.Drawing.Color.Transparent
        Me.ButtonIcon.FlatAppearance.BorderSize = 0
        Me.ButtonIcon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonIcon.Image = Global.Norvovia.My.Resources.Resources.pencil
        Me.ButtonIcon.Location = New System.Drawing.Point(2, 42)
        Me.ButtonIcon.Name = "ButtonIcon"
        Me.ButtonIcon.Size = New System.Drawing.Size(75, 66)
        Me.ButtonIcon.TabIndex = 20
        Me.ButtonIcon.TabStop = False
        Me.ButtonIcon.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = Global.Norvovia.My.Resources.Resources.icon_form2
        Me.PictureBox2.Location = New System.Drawing.Point(5, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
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
        Me.ButtonCerrar.Image = Global.Norvovia.My.Resources.Resources.BtnDrag
        Me.ButtonCerrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.Location = New System.Drawing.Point(43, 5)
        Me.ButtonCerrar.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Size = New System.Drawing.Size(366, 30)
        Me.ButtonCerrar.TabIndex = 16
        Me.ButtonCerrar.TabStop = False
        Me.ButtonCerrar.Text = "ZENVIRIO"
        Me.ButtonCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'FormMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(422, 267)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMsgBox"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ZENVIRIO"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonIcon As System.Windows.Forms.Button
    Friend WithEvents ButtonAlternative As System.Windows.Forms.Button
    Friend WithEvents TextBoxMsg As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxInformEllavia As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUseSecurityCopy As System.Windows.Forms.CheckBox
    Friend WithEvents LabelClosing As System.Windows.Forms.Label
End Class
