Partial Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormThemeEditor))
        Me.ColorDialogRGB = New System.Windows.Forms.ColorDialog()
        Me.BtnNavBackgroundC = New System.Windows.Forms.Button()
        Me.BtnNavFillerBackgroundC = New System.Windows.Forms.Button()
        Me.PanelNavegar = New System.Windows.Forms.Panel()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.PanelForm = New System.Windows.Forms.Panel()
        Me.ButtonAnular = New System.Windows.Forms.Button()
        Me.ButtonDeleteTheme = New System.Windows.Forms.Button()
        Me.ButtonAddTheme = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        Me.BtnNavFillerHoverBackgroundC = New System.Windows.Forms.Button()
        Me.PanelContent = New System.Windows.Forms.Panel()
        Me.UseBtnMenuBorderC = New System.Windows.Forms.CheckBox()
        Me.UseBtnMenuFillerBorderC = New System.Windows.Forms.CheckBox()
        Me.UseBtnNavFillerBorderC = New System.Windows.Forms.CheckBox()
        Me.UseBtnNavBorderC = New System.Windows.Forms.CheckBox()
        Me.BtnMenuBorderC = New System.Windows.Forms.Button()
        Me.BtnNavBorderC = New System.Windows.Forms.Button()
        Me.ButtonAaRGBTitel = New System.Windows.Forms.Button()
        Me.ButtonAaTitel = New System.Windows.Forms.Button()
        Me.LabelTitel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBoxFondoImg = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFondoRGB = New System.Windows.Forms.CheckBox()
        Me.ButtonFondoRGB = New System.Windows.Forms.Button()
        Me.ButtonAaRGBNav = New System.Windows.Forms.Button()
        Me.ButtonAaRGBMenu = New System.Windows.Forms.Button()
        Me.ButtonAaNav = New System.Windows.Forms.Button()
        Me.ButtonAaMenu = New System.Windows.Forms.Button()
        Me.ButtonFondoImg = New System.Windows.Forms.Button()
        Me.ButtonThemeImg = New System.Windows.Forms.Button()
        Me.BtnMenuFillerBorderC = New System.Windows.Forms.Button()
        Me.BtnNavFillerBorderC = New System.Windows.Forms.Button()
        Me.TextBoxThemeName = New System.Windows.Forms.TextBox()
        Me.ComboBoxThemes = New System.Windows.Forms.ComboBox()
        Me.BtnMenuHoverBackgroundC = New System.Windows.Forms.Button()
        Me.BtnMenuFillerHoverBackgroundC = New System.Windows.Forms.Button()
        Me.BtnMenuFillerBackgroundC = New System.Windows.Forms.Button()
        Me.BtnMenuBackgroundC = New System.Windows.Forms.Button()
        Me.BtnNavHoverBackgroundC = New System.Windows.Forms.Button()
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelForm.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnNavBackgroundC
        '
        Me.BtnNavBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnNavBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnNavBackgroundC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.BtnNavBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavBackgroundC.Location = New System.Drawing.Point(38, 155)
        Me.BtnNavBackgroundC.Name = "BtnNavBackgroundC"
        Me.BtnNavBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnNavBackgroundC.TabIndex = 4
        Me.BtnNavBackgroundC.TabStop = False
        Me.BtnNavBackgroundC.UseVisualStyleBackColor = False
        '
        'BtnNavFillerBackgroundC
        '
        Me.BtnNavFillerBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnNavFillerBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavFillerBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnNavFillerBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavFillerBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnNavFillerBackgroundC.Location = New System.Drawing.Point(400, 155)
        Me.BtnNavFillerBackgroundC.Name = "BtnNavFillerBackgroundC"
        Me.BtnNavFillerBackgroundC.Size = New System.Drawing.Size(23, 32)
        Me.BtnNavFillerBackgroundC.TabIndex = 5
        Me.BtnNavFillerBackgroundC.TabStop = False
        Me.BtnNavFillerBackgroundC.UseVisualStyleBackColor = False
        '
        'PanelNavegar
        '
        Me.PanelNavegar.BackColor = System.Drawing.Color.Transparent
        Me.PanelNavegar.Location = New System.Drawing.Point(94, 130)
        Me.PanelNavegar.Name = "PanelNavegar"
        Me.PanelNavegar.Size = New System.Drawing.Size(270, 76)
        Me.PanelNavegar.TabIndex = 0
        '
        'PanelMenu
        '
        Me.PanelMenu.BackColor = System.Drawing.Color.Transparent
        Me.PanelMenu.Location = New System.Drawing.Point(94, 217)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(266, 86)
        Me.PanelMenu.TabIndex = 1
        '
        'PanelForm
        '
        Me.PanelForm.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.PanelForm.Controls.Add(Me.ButtonAnular)
        Me.PanelForm.Controls.Add(Me.ButtonDeleteTheme)
        Me.PanelForm.Controls.Add(Me.ButtonAddTheme)
        Me.PanelForm.Controls.Add(Me.ButtonClose)
        Me.PanelForm.Controls.Add(Me.PictureBoxLogo)
        Me.PanelForm.Controls.Add(Me.ButtonCerrar)
        Me.PanelForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelForm.Location = New System.Drawing.Point(4, 4)
        Me.PanelForm.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.PanelForm.Name = "PanelForm"
        Me.PanelForm.Size = New System.Drawing.Size(467, 35)
        Me.PanelForm.TabIndex = 6
        '
        'ButtonAnular
        '
        Me.ButtonAnular.BackColor = System.Drawing.Color.White
        Me.ButtonAnular.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonAnular.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAnular.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonAnular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAnular.ForeColor = System.Drawing.Color.Red
        Me.ButtonAnular.Location = New System.Drawing.Point(180, 4)
        Me.ButtonAnular.Name = "ButtonAnular"
        Me.ButtonAnular.Size = New System.Drawing.Size(62, 23)
        Me.ButtonAnular.TabIndex = 21
        Me.ButtonAnular.TabStop = False
        Me.ButtonAnular.Text = "Anular"
        Me.ButtonAnular.UseVisualStyleBackColor = False
        '
        'ButtonDeleteTheme
        '
        Me.ButtonDeleteTheme.BackColor = System.Drawing.Color.White
        Me.ButtonDeleteTheme.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonDeleteTheme.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonDeleteTheme.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonDeleteTheme.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDeleteTheme.ForeColor = System.Drawing.Color.Red
        Me.ButtonDeleteTheme.Location = New System.Drawing.Point(105, 4)
        Me.ButtonDeleteTheme.Name = "ButtonDeleteTheme"
        Me.ButtonDeleteTheme.Size = New System.Drawing.Size(62, 23)
        Me.ButtonDeleteTheme.TabIndex = 20
        Me.ButtonDeleteTheme.TabStop = False
        Me.ButtonDeleteTheme.Text = "Delete"
        Me.ButtonDeleteTheme.UseVisualStyleBackColor = False
        '
        'ButtonAddTheme
        '
        Me.ButtonAddTheme.BackColor = System.Drawing.Color.White
        Me.ButtonAddTheme.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonAddTheme.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAddTheme.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonAddTheme.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddTheme.Location = New System.Drawing.Point(252, 4)
        Me.ButtonAddTheme.Name = "ButtonAddTheme"
        Me.ButtonAddTheme.Size = New System.Drawing.Size(62, 23)
        Me.ButtonAddTheme.TabIndex = 19
        Me.ButtonAddTheme.TabStop = False
        Me.ButtonAddTheme.Text = "New"
        Me.ButtonAddTheme.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.Color.White
        Me.ButtonClose.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonClose.Location = New System.Drawing.Point(338, 4)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(62, 23)
        Me.ButtonClose.TabIndex = 13
        Me.ButtonClose.TabStop = False
        Me.ButtonClose.Text = "Cerrar"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxLogo.Image = My.Resources.Resources.icon_form2
        Me.PictureBoxLogo.Location = New System.Drawing.Point(0, -1)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.PictureBoxLogo.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxLogo.TabIndex = 18
        Me.PictureBoxLogo.TabStop = False
        '
        'ButtonCerrar
        '
        Me.ButtonCerrar.BackColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderSize = 0
        Me.ButtonCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCerrar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonCerrar.Image = My.Resources.Resources.BtnDrag
        Me.ButtonCerrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.Location = New System.Drawing.Point(24, 1)
        Me.ButtonCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Size = New System.Drawing.Size(390, 30)
        Me.ButtonCerrar.TabIndex = 17
        Me.ButtonCerrar.TabStop = False
        Me.ButtonCerrar.Text = "THEMES"
        Me.ButtonCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'BtnNavFillerHoverBackgroundC
        '
        Me.BtnNavFillerHoverBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnNavFillerHoverBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavFillerHoverBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnNavFillerHoverBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavFillerHoverBackgroundC.Image = My.Resources.Resources.CursorFlecha
        Me.BtnNavFillerHoverBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnNavFillerHoverBackgroundC.Location = New System.Drawing.Point(429, 155)
        Me.BtnNavFillerHoverBackgroundC.Name = "BtnNavFillerHoverBackgroundC"
        Me.BtnNavFillerHoverBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnNavFillerHoverBackgroundC.TabIndex = 7
        Me.BtnNavFillerHoverBackgroundC.TabStop = False
        Me.BtnNavFillerHoverBackgroundC.UseVisualStyleBackColor = False
        '
        'PanelContent
        '
        Me.PanelContent.Controls.Add(Me.UseBtnMenuBorderC)
        Me.PanelContent.Controls.Add(Me.UseBtnMenuFillerBorderC)
        Me.PanelContent.Controls.Add(Me.UseBtnNavFillerBorderC)
        Me.PanelContent.Controls.Add(Me.UseBtnNavBorderC)
        Me.PanelContent.Controls.Add(Me.BtnMenuBorderC)
        Me.PanelContent.Controls.Add(Me.BtnNavBorderC)
        Me.PanelContent.Controls.Add(Me.ButtonAaRGBTitel)
        Me.PanelContent.Controls.Add(Me.ButtonAaTitel)
        Me.PanelContent.Controls.Add(Me.LabelTitel)
        Me.PanelContent.Controls.Add(Me.Label2)
        Me.PanelContent.Controls.Add(Me.CheckBoxFondoImg)
        Me.PanelContent.Controls.Add(Me.CheckBoxFondoRGB)
        Me.PanelContent.Controls.Add(Me.ButtonFondoRGB)
        Me.PanelContent.Controls.Add(Me.ButtonAaRGBNav)
        Me.PanelContent.Controls.Add(Me.ButtonAaRGBMenu)
        Me.PanelContent.Controls.Add(Me.ButtonAaNav)
        Me.PanelContent.Controls.Add(Me.ButtonAaMenu)
        Me.PanelContent.Controls.Add(Me.ButtonFondoImg)
        Me.PanelContent.Controls.Add(Me.ButtonThemeImg)
        Me.PanelContent.Controls.Add(Me.BtnMenuFillerBorderC)
        Me.PanelContent.Controls.Add(Me.BtnNavFillerBorderC)
        Me.PanelContent.Controls.Add(Me.TextBoxThemeName)
        Me.PanelContent.Controls.Add(Me.ComboBoxThemes)
        Me.PanelContent.Controls.Add(Me.BtnMenuHoverBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnMenuFillerHoverBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnMenuFillerBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnMenuBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnNavHoverBackgroundC)
        Me.PanelContent.Controls.Add(Me.PanelNavegar)
        Me.PanelContent.Controls.Add(Me.BtnNavFillerHoverBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnNavFillerBackgroundC)
        Me.PanelContent.Controls.Add(Me.BtnNavBackgroundC)
        Me.PanelContent.Controls.Add(Me.PanelMenu)
        Me.PanelContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelContent.Location = New System.Drawing.Point(4, 39)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(467, 381)
        Me.PanelContent.TabIndex = 8
        '
        'UseBtnMenuBorderC
        '
        Me.UseBtnMenuBorderC.AutoSize = True
        Me.UseBtnMenuBorderC.Location = New System.Drawing.Point(19, 284)
        Me.UseBtnMenuBorderC.Name = "UseBtnMenuBorderC"
        Me.UseBtnMenuBorderC.Size = New System.Drawing.Size(15, 14)
        Me.UseBtnMenuBorderC.TabIndex = 42
        Me.UseBtnMenuBorderC.TabStop = False
        Me.UseBtnMenuBorderC.UseVisualStyleBackColor = True
        '
        'UseBtnMenuFillerBorderC
        '
        Me.UseBtnMenuFillerBorderC.AutoSize = True
        Me.UseBtnMenuFillerBorderC.Location = New System.Drawing.Point(383, 283)
        Me.UseBtnMenuFillerBorderC.Name = "UseBtnMenuFillerBorderC"
        Me.UseBtnMenuFillerBorderC.Size = New System.Drawing.Size(15, 14)
        Me.UseBtnMenuFillerBorderC.TabIndex = 40
        Me.UseBtnMenuFillerBorderC.TabStop = False
        Me.UseBtnMenuFillerBorderC.UseVisualStyleBackColor = True
        '
        'UseBtnNavFillerBorderC
        '
        Me.UseBtnNavFillerBorderC.AutoSize = True
        Me.UseBtnNavFillerBorderC.Location = New System.Drawing.Point(382, 190)
        Me.UseBtnNavFillerBorderC.Name = "UseBtnNavFillerBorderC"
        Me.UseBtnNavFillerBorderC.Size = New System.Drawing.Size(15, 14)
        Me.UseBtnNavFillerBorderC.TabIndex = 38
        Me.UseBtnNavFillerBorderC.TabStop = False
        Me.UseBtnNavFillerBorderC.UseVisualStyleBackColor = True
        '
        'UseBtnNavBorderC
        '
        Me.UseBtnNavBorderC.AutoSize = True
        Me.UseBtnNavBorderC.Location = New System.Drawing.Point(20, 190)
        Me.UseBtnNavBorderC.Name = "UseBtnNavBorderC"
        Me.UseBtnNavBorderC.Size = New System.Drawing.Size(15, 14)
        Me.UseBtnNavBorderC.TabIndex = 36
        Me.UseBtnNavBorderC.TabStop = False
        Me.UseBtnNavBorderC.UseVisualStyleBackColor = True
        '
        'BtnMenuBorderC
        '
        Me.BtnMenuBorderC.BackColor = System.Drawing.Color.Transparent
        Me.BtnMenuBorderC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuBorderC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnMenuBorderC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuBorderC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnMenuBorderC.Location = New System.Drawing.Point(9, 248)
        Me.BtnMenuBorderC.Name = "BtnMenuBorderC"
        Me.BtnMenuBorderC.Size = New System.Drawing.Size(23, 32)
        Me.BtnMenuBorderC.TabIndex = 35
        Me.BtnMenuBorderC.TabStop = False
        Me.BtnMenuBorderC.UseVisualStyleBackColor = False
        '
        'BtnNavBorderC
        '
        Me.BtnNavBorderC.BackColor = System.Drawing.Color.Transparent
        Me.BtnNavBorderC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavBorderC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnNavBorderC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavBorderC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnNavBorderC.Location = New System.Drawing.Point(9, 155)
        Me.BtnNavBorderC.Name = "BtnNavBorderC"
        Me.BtnNavBorderC.Size = New System.Drawing.Size(23, 32)
        Me.BtnNavBorderC.TabIndex = 34
        Me.BtnNavBorderC.TabStop = False
        Me.BtnNavBorderC.UseVisualStyleBackColor = False
        '
        'ButtonAaRGBTitel
        '
        Me.ButtonAaRGBTitel.BackColor = System.Drawing.Color.White
        Me.ButtonAaRGBTitel.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaRGBTitel.FlatAppearance.BorderSize = 0
        Me.ButtonAaRGBTitel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaRGBTitel.Image = My.Resources.Resources.AaRGB
        Me.ButtonAaRGBTitel.Location = New System.Drawing.Point(53, 99)
        Me.ButtonAaRGBTitel.Name = "ButtonAaRGBTitel"
        Me.ButtonAaRGBTitel.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaRGBTitel.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaRGBTitel.TabIndex = 33
        Me.ButtonAaRGBTitel.TabStop = False
        Me.ButtonAaRGBTitel.UseVisualStyleBackColor = False
        '
        'ButtonAaTitel
        '
        Me.ButtonAaTitel.BackColor = System.Drawing.Color.White
        Me.ButtonAaTitel.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaTitel.FlatAppearance.BorderSize = 0
        Me.ButtonAaTitel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaTitel.Image = My.Resources.Resources.Aa
        Me.ButtonAaTitel.Location = New System.Drawing.Point(12, 99)
        Me.ButtonAaTitel.Name = "ButtonAaTitel"
        Me.ButtonAaTitel.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaTitel.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaTitel.TabIndex = 32
        Me.ButtonAaTitel.TabStop = False
        Me.ButtonAaTitel.UseVisualStyleBackColor = False
        '
        'LabelTitel
        '
        Me.LabelTitel.AutoSize = True
        Me.LabelTitel.BackColor = System.Drawing.Color.Transparent
        Me.LabelTitel.Location = New System.Drawing.Point(91, 103)
        Me.LabelTitel.Name = "LabelTitel"
        Me.LabelTitel.Size = New System.Drawing.Size(65, 13)
        Me.LabelTitel.TabIndex = 31
        Me.LabelTitel.Text = "ABCD/abcd"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(13, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "icon"
        '
        'CheckBoxFondoImg
        '
        Me.CheckBoxFondoImg.AutoSize = True
        Me.CheckBoxFondoImg.Location = New System.Drawing.Point(436, 64)
        Me.CheckBoxFondoImg.Name = "CheckBoxFondoImg"
        Me.CheckBoxFondoImg.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxFondoImg.TabIndex = 28
        Me.CheckBoxFondoImg.TabStop = False
        Me.CheckBoxFondoImg.UseVisualStyleBackColor = True
        '
        'CheckBoxFondoRGB
        '
        Me.CheckBoxFondoRGB.AutoSize = True
        Me.CheckBoxFondoRGB.Location = New System.Drawing.Point(376, 63)
        Me.CheckBoxFondoRGB.Name = "CheckBoxFondoRGB"
        Me.CheckBoxFondoRGB.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxFondoRGB.TabIndex = 27
        Me.CheckBoxFondoRGB.TabStop = False
        Me.CheckBoxFondoRGB.UseVisualStyleBackColor = True
        '
        'ButtonFondoRGB
        '
        Me.ButtonFondoRGB.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonFondoRGB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonFondoRGB.Image = My.Resources.Resources.rgb
        Me.ButtonFondoRGB.Location = New System.Drawing.Point(340, 13)
        Me.ButtonFondoRGB.Name = "ButtonFondoRGB"
        Me.ButtonFondoRGB.Size = New System.Drawing.Size(48, 48)
        Me.ButtonFondoRGB.TabIndex = 26
        Me.ButtonFondoRGB.TabStop = False
        Me.ButtonFondoRGB.UseVisualStyleBackColor = True
        '
        'ButtonAaRGBNav
        '
        Me.ButtonAaRGBNav.BackColor = System.Drawing.Color.White
        Me.ButtonAaRGBNav.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaRGBNav.FlatAppearance.BorderSize = 0
        Me.ButtonAaRGBNav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaRGBNav.Image = My.Resources.Resources.AaRGB
        Me.ButtonAaRGBNav.Location = New System.Drawing.Point(53, 130)
        Me.ButtonAaRGBNav.Name = "ButtonAaRGBNav"
        Me.ButtonAaRGBNav.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaRGBNav.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaRGBNav.TabIndex = 25
        Me.ButtonAaRGBNav.TabStop = False
        Me.ButtonAaRGBNav.UseVisualStyleBackColor = False
        '
        'ButtonAaRGBMenu
        '
        Me.ButtonAaRGBMenu.BackColor = System.Drawing.Color.White
        Me.ButtonAaRGBMenu.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaRGBMenu.FlatAppearance.BorderSize = 0
        Me.ButtonAaRGBMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaRGBMenu.Image = My.Resources.Resources.AaRGB
        Me.ButtonAaRGBMenu.Location = New System.Drawing.Point(53, 223)
        Me.ButtonAaRGBMenu.Name = "ButtonAaRGBMenu"
        Me.ButtonAaRGBMenu.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaRGBMenu.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaRGBMenu.TabIndex = 24
        Me.ButtonAaRGBMenu.TabStop = False
        Me.ButtonAaRGBMenu.UseVisualStyleBackColor = False
        '
        'ButtonAaNav
        '
        Me.ButtonAaNav.BackColor = System.Drawing.Color.White
        Me.ButtonAaNav.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaNav.FlatAppearance.BorderSize = 0
        Me.ButtonAaNav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaNav.Image = My.Resources.Resources.Aa
        Me.ButtonAaNav.Location = New System.Drawing.Point(12, 130)
        Me.ButtonAaNav.Name = "ButtonAaNav"
        Me.ButtonAaNav.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaNav.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaNav.TabIndex = 23
        Me.ButtonAaNav.TabStop = False
        Me.ButtonAaNav.UseVisualStyleBackColor = False
        '
        'ButtonAaMenu
        '
        Me.ButtonAaMenu.BackColor = System.Drawing.Color.White
        Me.ButtonAaMenu.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAaMenu.FlatAppearance.BorderSize = 0
        Me.ButtonAaMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAaMenu.Image = My.Resources.Resources.Aa
        Me.ButtonAaMenu.Location = New System.Drawing.Point(12, 223)
        Me.ButtonAaMenu.Name = "ButtonAaMenu"
        Me.ButtonAaMenu.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAaMenu.Size = New System.Drawing.Size(35, 17)
        Me.ButtonAaMenu.TabIndex = 22
        Me.ButtonAaMenu.TabStop = False
        Me.ButtonAaMenu.UseVisualStyleBackColor = False
        '
        'ButtonFondoImg
        '
        Me.ButtonFondoImg.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonFondoImg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonFondoImg.Image = CType(resources.GetObject("ButtonFondoImg.Image"), System.Drawing.Image)
        Me.ButtonFondoImg.Location = New System.Drawing.Point(403, 13)
        Me.ButtonFondoImg.Name = "ButtonFondoImg"
        Me.ButtonFondoImg.Size = New System.Drawing.Size(48, 48)
        Me.ButtonFondoImg.TabIndex = 21
        Me.ButtonFondoImg.TabStop = False
        Me.ButtonFondoImg.UseVisualStyleBackColor = True
        '
        'ButtonThemeImg
        '
        Me.ButtonThemeImg.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonThemeImg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonThemeImg.Location = New System.Drawing.Point(16, 13)
        Me.ButtonThemeImg.Name = "ButtonThemeImg"
        Me.ButtonThemeImg.Size = New System.Drawing.Size(48, 48)
        Me.ButtonThemeImg.TabIndex = 20
        Me.ButtonThemeImg.TabStop = False
        Me.ButtonThemeImg.UseVisualStyleBackColor = True
        '
        'BtnMenuFillerBorderC
        '
        Me.BtnMenuFillerBorderC.BackColor = System.Drawing.Color.Transparent
        Me.BtnMenuFillerBorderC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuFillerBorderC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnMenuFillerBorderC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuFillerBorderC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnMenuFillerBorderC.Location = New System.Drawing.Point(371, 248)
        Me.BtnMenuFillerBorderC.Name = "BtnMenuFillerBorderC"
        Me.BtnMenuFillerBorderC.Size = New System.Drawing.Size(23, 32)
        Me.BtnMenuFillerBorderC.TabIndex = 19
        Me.BtnMenuFillerBorderC.TabStop = False
        Me.BtnMenuFillerBorderC.UseVisualStyleBackColor = False
        '
        'BtnNavFillerBorderC
        '
        Me.BtnNavFillerBorderC.BackColor = System.Drawing.Color.Transparent
        Me.BtnNavFillerBorderC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavFillerBorderC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnNavFillerBorderC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavFillerBorderC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnNavFillerBorderC.Location = New System.Drawing.Point(371, 155)
        Me.BtnNavFillerBorderC.Name = "BtnNavFillerBorderC"
        Me.BtnNavFillerBorderC.Size = New System.Drawing.Size(23, 32)
        Me.BtnNavFillerBorderC.TabIndex = 18
        Me.BtnNavFillerBorderC.TabStop = False
        Me.BtnNavFillerBorderC.UseVisualStyleBackColor = False
        '
        'TextBoxThemeName
        '
        Me.TextBoxThemeName.BackColor = System.Drawing.Color.White
        Me.TextBoxThemeName.Location = New System.Drawing.Point(74, 41)
        Me.TextBoxThemeName.Name = "TextBoxThemeName"
        Me.TextBoxThemeName.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxThemeName.TabIndex = 17
        '
        'ComboBoxThemes
        '
        Me.ComboBoxThemes.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ComboBoxThemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxThemes.FormattingEnabled = True
        Me.ComboBoxThemes.Location = New System.Drawing.Point(74, 13)
        Me.ComboBoxThemes.Name = "ComboBoxThemes"
        Me.ComboBoxThemes.Size = New System.Drawing.Size(168, 21)
        Me.ComboBoxThemes.TabIndex = 15
        '
        'BtnMenuHoverBackgroundC
        '
        Me.BtnMenuHoverBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnMenuHoverBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuHoverBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnMenuHoverBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuHoverBackgroundC.Image = My.Resources.Resources.CursorFlecha
        Me.BtnMenuHoverBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnMenuHoverBackgroundC.Location = New System.Drawing.Point(66, 248)
        Me.BtnMenuHoverBackgroundC.Name = "BtnMenuHoverBackgroundC"
        Me.BtnMenuHoverBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnMenuHoverBackgroundC.TabIndex = 12
        Me.BtnMenuHoverBackgroundC.TabStop = False
        Me.BtnMenuHoverBackgroundC.UseVisualStyleBackColor = False
        '
        'BtnMenuFillerHoverBackgroundC
        '
        Me.BtnMenuFillerHoverBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnMenuFillerHoverBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuFillerHoverBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnMenuFillerHoverBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuFillerHoverBackgroundC.Image = My.Resources.Resources.CursorFlecha
        Me.BtnMenuFillerHoverBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnMenuFillerHoverBackgroundC.Location = New System.Drawing.Point(429, 248)
        Me.BtnMenuFillerHoverBackgroundC.Name = "BtnMenuFillerHoverBackgroundC"
        Me.BtnMenuFillerHoverBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnMenuFillerHoverBackgroundC.TabIndex = 11
        Me.BtnMenuFillerHoverBackgroundC.TabStop = False
        Me.BtnMenuFillerHoverBackgroundC.UseVisualStyleBackColor = False
        '
        'BtnMenuFillerBackgroundC
        '
        Me.BtnMenuFillerBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnMenuFillerBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuFillerBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnMenuFillerBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuFillerBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnMenuFillerBackgroundC.Location = New System.Drawing.Point(400, 248)
        Me.BtnMenuFillerBackgroundC.Name = "BtnMenuFillerBackgroundC"
        Me.BtnMenuFillerBackgroundC.Size = New System.Drawing.Size(23, 32)
        Me.BtnMenuFillerBackgroundC.TabIndex = 10
        Me.BtnMenuFillerBackgroundC.TabStop = False
        Me.BtnMenuFillerBackgroundC.UseVisualStyleBackColor = False
        '
        'BtnMenuBackgroundC
        '
        Me.BtnMenuBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnMenuBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnMenuBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnMenuBackgroundC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.BtnMenuBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMenuBackgroundC.Location = New System.Drawing.Point(38, 248)
        Me.BtnMenuBackgroundC.Name = "BtnMenuBackgroundC"
        Me.BtnMenuBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnMenuBackgroundC.TabIndex = 9
        Me.BtnMenuBackgroundC.TabStop = False
        Me.BtnMenuBackgroundC.UseVisualStyleBackColor = False
        '
        'BtnNavHoverBackgroundC
        '
        Me.BtnNavHoverBackgroundC.BackColor = System.Drawing.Color.White
        Me.BtnNavHoverBackgroundC.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnNavHoverBackgroundC.FlatAppearance.BorderSize = 0
        Me.BtnNavHoverBackgroundC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNavHoverBackgroundC.Image = My.Resources.Resources.CursorFlecha
        Me.BtnNavHoverBackgroundC.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnNavHoverBackgroundC.Location = New System.Drawing.Point(66, 155)
        Me.BtnNavHoverBackgroundC.Name = "BtnNavHoverBackgroundC"
        Me.BtnNavHoverBackgroundC.Size = New System.Drawing.Size(22, 32)
        Me.BtnNavHoverBackgroundC.TabIndex = 8
        Me.BtnNavHoverBackgroundC.TabStop = False
        Me.BtnNavHoverBackgroundC.UseVisualStyleBackColor = False
        '
        'ToolTipMain
        '
        Me.ToolTipMain.IsBalloon = True
        '
        'FormThemeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(475, 424)
        Me.Controls.Add(Me.PanelContent)
        Me.Controls.Add(Me.PanelForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormThemeEditor"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormThemeEditor"
        Me.PanelForm.ResumeLayout(False)
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelContent.ResumeLayout(False)
        Me.PanelContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
