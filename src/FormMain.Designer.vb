Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.NotifyIconGomi = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.BackgroundWorkerHandShake = New System.ComponentModel.BackgroundWorker
        Me.ProgDataSet = New System.Data.DataSet
        Me.LanguagesDataSet = New System.Data.DataSet
        Me.SplitContainerCenter = New System.Windows.Forms.SplitContainer
        Me.ButtonInstall = New System.Windows.Forms.Button
        Me.PanelControlFillerMenu = New System.Windows.Forms.Panel
        Me.ButtonDelMenuFiller = New System.Windows.Forms.Button
        Me.ButtonAddMenu = New System.Windows.Forms.Button
        Me.PanelControlMenu = New System.Windows.Forms.Panel
        Me.ButtonDelMenu = New System.Windows.Forms.Button
        Me.ButtonModMenu = New System.Windows.Forms.Button
        Me.ButtonMin = New System.Windows.Forms.Button
        Me.ButtonCerrar = New System.Windows.Forms.Button
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelLocation = New System.Windows.Forms.Label
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox
        Me.ButtonThemes = New System.Windows.Forms.Button
        Me.PanelControl = New System.Windows.Forms.Panel
        Me.ButtonDel = New System.Windows.Forms.Button
        Me.ButtonMod = New System.Windows.Forms.Button
        Me.ButtonHome = New System.Windows.Forms.Button
        Me.PanelControlFiller = New System.Windows.Forms.Panel
        Me.ButtonFolder = New System.Windows.Forms.Button
        Me.ButtonWWW = New System.Windows.Forms.Button
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ThemesDataSet = New System.Data.DataSet
        Me.FlowLayoutPanelThemes = New System.Windows.Forms.FlowLayoutPanel
        Me.PictureBoxDragInsertLeft = New System.Windows.Forms.PictureBox
        Me.PictureBoxDragInsertTop = New System.Windows.Forms.PictureBox
        Me.ButtonDrag = New System.Windows.Forms.Button
        Me.ButtonLangNL = New System.Windows.Forms.Button
        Me.ButtonLangDE = New System.Windows.Forms.Button
        Me.ButtonLangEN = New System.Windows.Forms.Button
        Me.ButtonLangES = New System.Windows.Forms.Button
        Me.ButtonLangIT = New System.Windows.Forms.Button
        Me.ButtonLang = New System.Windows.Forms.Button
        Me.ButtonLangFR = New System.Windows.Forms.Button
        Me.PanelTopMenu = New System.Windows.Forms.Panel
        Me.LabelLogo = New System.Windows.Forms.Label
        Me.BackgroundWorkerAddFiles = New System.ComponentModel.BackgroundWorker
        Me.ButtonStop = New System.Windows.Forms.Button
        CType(Me.ProgDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguagesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerCenter.SuspendLayout()
        Me.PanelControlFillerMenu.SuspendLayout()
        Me.PanelControlMenu.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl.SuspendLayout()
        Me.PanelControlFiller.SuspendLayout()
        CType(Me.ThemesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDragInsertLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDragInsertTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTopMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIconGomi
        '
        Me.NotifyIconGomi.Icon = CType(resources.GetObject("NotifyIconGomi.Icon"), System.Drawing.Icon)
        Me.NotifyIconGomi.Text = "Zenvirio 8"
        Me.NotifyIconGomi.Visible = True
        '
        'BackgroundWorkerHandShake
        '
        '
        'ProgDataSet
        '
        Me.ProgDataSet.DataSetName = "NewDataSet"
        '
        'LanguagesDataSet
        '
        Me.LanguagesDataSet.DataSetName = "NewDataSet"
        '
        'SplitContainerCenter
        '
        Me.SplitContainerCenter.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerCenter.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainerCenter.IsSplitterFixed = True
        Me.SplitContainerCenter.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerCenter.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainerCenter.Name = "SplitContainerCenter"
        Me.SplitContainerCenter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerCenter.Panel1
        '
        Me.SplitContainerCenter.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerCenter.Size = New System.Drawing.Size(1050, 704)
        Me.SplitContainerCenter.SplitterDistance = 678
        Me.SplitContainerCenter.SplitterWidth = 1
        Me.SplitContainerCenter.TabIndex = 0
        Me.SplitContainerCenter.TabStop = False
        '
        'ButtonInstall
        '
        Me.ButtonInstall.AutoSize = True
        Me.ButtonInstall.BackColor = System.Drawing.Color.Transparent
        Me.ButtonInstall.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonInstall.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonInstall.FlatAppearance.BorderSize = 0
        Me.ButtonInstall.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonInstall.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonInstall.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonInstall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonInstall.ForeColor = System.Drawing.Color.White
        Me.ButtonInstall.Location = New System.Drawing.Point(142, 0)
        Me.ButtonInstall.Name = "ButtonInstall"
        Me.ButtonInstall.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.ButtonInstall.Size = New System.Drawing.Size(179, PanelTopMenuHeight)
        Me.ButtonInstall.TabIndex = 0
        Me.ButtonInstall.TabStop = False
        Me.ButtonInstall.Text = "install new version"
        Me.ButtonInstall.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonInstall.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ButtonInstall.UseVisualStyleBackColor = True
        Me.ButtonInstall.Visible = False
        '
        'PanelControlFillerMenu
        '
        Me.PanelControlFillerMenu.BackColor = System.Drawing.Color.Transparent
        Me.PanelControlFillerMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelControlFillerMenu.Controls.Add(Me.ButtonDelMenuFiller)
        Me.PanelControlFillerMenu.Controls.Add(Me.ButtonAddMenu)
        Me.PanelControlFillerMenu.Location = New System.Drawing.Point(456, 512)
        Me.PanelControlFillerMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControlFillerMenu.Name = "PanelControlFillerMenu"
        Me.PanelControlFillerMenu.Size = New System.Drawing.Size(104, 34)
        Me.PanelControlFillerMenu.TabIndex = 12
        Me.PanelControlFillerMenu.Visible = False
        '
        'ButtonDelMenuFiller
        '
        Me.ButtonDelMenuFiller.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDelMenuFiller.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonDelMenuFiller.FlatAppearance.BorderSize = 0
        Me.ButtonDelMenuFiller.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonDelMenuFiller.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelMenuFiller.Image = My.Resources.Resources.BtnToLeft
        Me.ButtonDelMenuFiller.Location = New System.Drawing.Point(64, 1)
        Me.ButtonDelMenuFiller.Name = "ButtonDelMenuFiller"
        Me.ButtonDelMenuFiller.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonDelMenuFiller.Size = New System.Drawing.Size(30, 30)
        Me.ButtonDelMenuFiller.TabIndex = 12
        Me.ButtonDelMenuFiller.TabStop = False
        Me.ButtonDelMenuFiller.UseVisualStyleBackColor = False
        '
        'ButtonAddMenu
        '
        Me.ButtonAddMenu.BackColor = System.Drawing.Color.Transparent
        Me.ButtonAddMenu.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAddMenu.FlatAppearance.BorderSize = 0
        Me.ButtonAddMenu.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonAddMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddMenu.Image = My.Resources.Resources.Menufolder_26x26
        Me.ButtonAddMenu.Location = New System.Drawing.Point(18, 5)
        Me.ButtonAddMenu.Name = "ButtonAddMenu"
        Me.ButtonAddMenu.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAddMenu.Size = New System.Drawing.Size(25, 26)
        Me.ButtonAddMenu.TabIndex = 11
        Me.ButtonAddMenu.TabStop = False
        Me.ButtonAddMenu.UseVisualStyleBackColor = False
        '
        'PanelControlMenu
        '
        Me.PanelControlMenu.BackColor = System.Drawing.Color.Transparent
        Me.PanelControlMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelControlMenu.Controls.Add(Me.ButtonDelMenu)
        Me.PanelControlMenu.Controls.Add(Me.ButtonModMenu)
        Me.PanelControlMenu.Location = New System.Drawing.Point(456, 465)
        Me.PanelControlMenu.Name = "PanelControlMenu"
        Me.PanelControlMenu.Size = New System.Drawing.Size(106, 34)
        Me.PanelControlMenu.TabIndex = 7
        Me.PanelControlMenu.Visible = False
        '
        'ButtonDelMenu
        '
        Me.ButtonDelMenu.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDelMenu.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonDelMenu.FlatAppearance.BorderSize = 0
        Me.ButtonDelMenu.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonDelMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelMenu.Image = My.Resources.Resources.Bin
        Me.ButtonDelMenu.Location = New System.Drawing.Point(64, 3)
        Me.ButtonDelMenu.Name = "ButtonDelMenu"
        Me.ButtonDelMenu.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonDelMenu.Size = New System.Drawing.Size(30, 30)
        Me.ButtonDelMenu.TabIndex = 6
        Me.ButtonDelMenu.TabStop = False
        Me.ButtonDelMenu.UseVisualStyleBackColor = False
        '
        'ButtonModMenu
        '
        Me.ButtonModMenu.BackColor = System.Drawing.Color.Transparent
        Me.ButtonModMenu.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonModMenu.FlatAppearance.BorderSize = 0
        Me.ButtonModMenu.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonModMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonModMenu.Image = My.Resources.Resources.btnPanelMod
        Me.ButtonModMenu.Location = New System.Drawing.Point(14, 3)
        Me.ButtonModMenu.Name = "ButtonModMenu"
        Me.ButtonModMenu.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonModMenu.Size = New System.Drawing.Size(30, 30)
        Me.ButtonModMenu.TabIndex = 4
        Me.ButtonModMenu.TabStop = False
        Me.ButtonModMenu.UseVisualStyleBackColor = False
        '
        'ButtonMin
        '
        Me.ButtonMin.BackColor = System.Drawing.Color.Transparent
        Me.ButtonMin.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonMin.FlatAppearance.BorderSize = 0
        Me.ButtonMin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMin.Image = My.Resources.Resources.Min
        Me.ButtonMin.Location = New System.Drawing.Point(932, 0)
        Me.ButtonMin.Name = "ButtonMin"
        Me.ButtonMin.Padding = New System.Windows.Forms.Padding(7, 0, 0, 5)
        Me.ButtonMin.Size = New System.Drawing.Size(36, PanelTopMenuHeight)
        Me.ButtonMin.TabIndex = 3
        Me.ButtonMin.TabStop = False
        Me.ButtonMin.UseVisualStyleBackColor = False
        '
        'ButtonCerrar
        '
        Me.ButtonCerrar.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCerrar.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonCerrar.FlatAppearance.BorderSize = 0
        Me.ButtonCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCerrar.Image = My.Resources.Resources.Close
        Me.ButtonCerrar.Location = New System.Drawing.Point(968, 0)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonCerrar.Size = New System.Drawing.Size(37, PanelTopMenuHeight)
        Me.ButtonCerrar.TabIndex = 1
        Me.ButtonCerrar.TabStop = False
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'ToolTipMain
        '
        Me.ToolTipMain.AutomaticDelay = 1000
        Me.ToolTipMain.AutoPopDelay = 10000
        Me.ToolTipMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ToolTipMain.ForeColor = System.Drawing.Color.White
        Me.ToolTipMain.InitialDelay = 200
        Me.ToolTipMain.IsBalloon = True
        Me.ToolTipMain.ReshowDelay = 200
        Me.ToolTipMain.ShowAlways = True
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.BackColor = System.Drawing.Color.Transparent
        Me.LabelLocation.Font = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLocation.ForeColor = System.Drawing.Color.White
        Me.LabelLocation.Location = New System.Drawing.Point(0, 0)
        Me.LabelLocation.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(0, 23)
        Me.LabelLocation.TabIndex = 0
        Me.LabelLocation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxLogo.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBoxLogo.Image = My.Resources.Resources.icon_form2
        Me.PictureBoxLogo.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.PictureBoxLogo.Padding = New System.Windows.Forms.Padding(7, 4, 1, 1)
        Me.PictureBoxLogo.Size = New System.Drawing.Size(42, PanelTopMenuHeight)
        Me.PictureBoxLogo.TabIndex = 0
        Me.PictureBoxLogo.TabStop = False
        '
        'ButtonThemes
        '
        Me.ButtonThemes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButtonThemes.BackColor = System.Drawing.Color.Transparent
        Me.ButtonThemes.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonThemes.FlatAppearance.BorderSize = 0
        Me.ButtonThemes.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonThemes.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonThemes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonThemes.Image = CType(resources.GetObject("ButtonThemes.Image"), System.Drawing.Image)
        Me.ButtonThemes.Location = New System.Drawing.Point(321, 0)
        Me.ButtonThemes.Name = "ButtonThemes"
        Me.ButtonThemes.Padding = New System.Windows.Forms.Padding(0, 0, 1, 2)
        Me.ButtonThemes.Size = New System.Drawing.Size(57, PanelTopMenuHeight)
        Me.ButtonThemes.TabIndex = 3
        Me.ButtonThemes.TabStop = False
        Me.ButtonThemes.UseVisualStyleBackColor = False
        Me.ButtonThemes.Visible = False
        '
        'PanelControl
        '
        Me.PanelControl.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelControl.Controls.Add(Me.ButtonDel)
        Me.PanelControl.Controls.Add(Me.ButtonMod)
        Me.PanelControl.Location = New System.Drawing.Point(319, 341)
        Me.PanelControl.Name = "PanelControl"
        Me.PanelControl.Size = New System.Drawing.Size(106, 34)
        Me.PanelControl.TabIndex = 0
        Me.PanelControl.Visible = False
        '
        'ButtonDel
        '
        Me.ButtonDel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDel.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonDel.FlatAppearance.BorderSize = 0
        Me.ButtonDel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDel.Image = My.Resources.Resources.Bin
        Me.ButtonDel.Location = New System.Drawing.Point(74, 3)
        Me.ButtonDel.Name = "ButtonDel"
        Me.ButtonDel.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonDel.Size = New System.Drawing.Size(30, 30)
        Me.ButtonDel.TabIndex = 6
        Me.ButtonDel.TabStop = False
        Me.ButtonDel.UseVisualStyleBackColor = False
        '
        'ButtonMod
        '
        Me.ButtonMod.BackColor = System.Drawing.Color.Transparent
        Me.ButtonMod.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonMod.FlatAppearance.BorderSize = 0
        Me.ButtonMod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonMod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMod.Image = My.Resources.Resources.btnPanelMod
        Me.ButtonMod.Location = New System.Drawing.Point(5, 3)
        Me.ButtonMod.Name = "ButtonMod"
        Me.ButtonMod.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonMod.Size = New System.Drawing.Size(30, 30)
        Me.ButtonMod.TabIndex = 4
        Me.ButtonMod.TabStop = False
        Me.ButtonMod.UseVisualStyleBackColor = False
        '
        'ButtonHome
        '
        Me.ButtonHome.AllowDrop = True
        Me.ButtonHome.BackColor = System.Drawing.Color.Transparent
        Me.ButtonHome.FlatAppearance.BorderSize = 0
        Me.ButtonHome.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonHome.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonHome.Image = My.Resources.Resources.HomeSmall
        Me.ButtonHome.Location = New System.Drawing.Point(395, 156)
        Me.ButtonHome.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonHome.Name = "ButtonHome"
        Me.ButtonHome.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonHome.Size = New System.Drawing.Size(28, 28)
        Me.ButtonHome.TabIndex = 12
        Me.ButtonHome.TabStop = False
        Me.ButtonHome.UseVisualStyleBackColor = False
        Me.ButtonHome.Visible = False
        '
        'PanelControlFiller
        '
        Me.PanelControlFiller.BackColor = System.Drawing.Color.Transparent
        Me.PanelControlFiller.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelControlFiller.Controls.Add(Me.ButtonFolder)
        Me.PanelControlFiller.Controls.Add(Me.ButtonWWW)
        Me.PanelControlFiller.Controls.Add(Me.ButtonAdd)
        Me.PanelControlFiller.Location = New System.Drawing.Point(319, 399)
        Me.PanelControlFiller.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControlFiller.Name = "PanelControlFiller"
        Me.PanelControlFiller.Size = New System.Drawing.Size(104, 34)
        Me.PanelControlFiller.TabIndex = 8
        Me.PanelControlFiller.Visible = False
        '
        'ButtonFolder
        '
        Me.ButtonFolder.BackColor = System.Drawing.Color.Transparent
        Me.ButtonFolder.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonFolder.FlatAppearance.BorderSize = 0
        Me.ButtonFolder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonFolder.Image = My.Resources.Resources.folder_26x26
        Me.ButtonFolder.Location = New System.Drawing.Point(71, 5)
        Me.ButtonFolder.Name = "ButtonFolder"
        Me.ButtonFolder.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonFolder.Size = New System.Drawing.Size(25, 26)
        Me.ButtonFolder.TabIndex = 11
        Me.ButtonFolder.TabStop = False
        Me.ButtonFolder.UseVisualStyleBackColor = False
        '
        'ButtonWWW
        '
        Me.ButtonWWW.BackColor = System.Drawing.Color.Transparent
        Me.ButtonWWW.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonWWW.FlatAppearance.BorderSize = 0
        Me.ButtonWWW.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonWWW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWWW.Image = My.Resources.Resources.wwwTrans
        Me.ButtonWWW.Location = New System.Drawing.Point(2, 2)
        Me.ButtonWWW.Name = "ButtonWWW"
        Me.ButtonWWW.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonWWW.Size = New System.Drawing.Size(31, 31)
        Me.ButtonWWW.TabIndex = 7
        Me.ButtonWWW.TabStop = False
        Me.ButtonWWW.UseVisualStyleBackColor = False
        '
        'ButtonAdd
        '
        Me.ButtonAdd.BackColor = System.Drawing.Color.Transparent
        Me.ButtonAdd.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAdd.FlatAppearance.BorderSize = 0
        Me.ButtonAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAdd.Image = My.Resources.Resources.Link
        Me.ButtonAdd.Location = New System.Drawing.Point(38, 3)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonAdd.Size = New System.Drawing.Size(30, 30)
        Me.ButtonAdd.TabIndex = 10
        Me.ButtonAdd.TabStop = False
        Me.ButtonAdd.UseVisualStyleBackColor = False
        '
        'ThemesDataSet
        '
        Me.ThemesDataSet.DataSetName = "NewDataSet"
        '
        'FlowLayoutPanelThemes
        '
        Me.FlowLayoutPanelThemes.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelThemes.Dock = System.Windows.Forms.DockStyle.Left
        Me.FlowLayoutPanelThemes.Location = New System.Drawing.Point(378, 0)
        Me.FlowLayoutPanelThemes.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanelThemes.Name = "FlowLayoutPanelThemes"
        Me.FlowLayoutPanelThemes.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.FlowLayoutPanelThemes.Size = New System.Drawing.Size(350, PanelTopMenuHeight)
        Me.FlowLayoutPanelThemes.TabIndex = 0
        '
        'PictureBoxDragInsertLeft
        '
        Me.PictureBoxDragInsertLeft.BackColor = System.Drawing.Color.Yellow
        Me.PictureBoxDragInsertLeft.Image = My.Resources.Resources.DragInsertLeft
        Me.PictureBoxDragInsertLeft.Location = New System.Drawing.Point(683, 380)
        Me.PictureBoxDragInsertLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBoxDragInsertLeft.Name = "PictureBoxDragInsertLeft"
        Me.PictureBoxDragInsertLeft.Size = New System.Drawing.Size(9, 37)
        Me.PictureBoxDragInsertLeft.TabIndex = 0
        Me.PictureBoxDragInsertLeft.TabStop = False
        Me.PictureBoxDragInsertLeft.Visible = False
        '
        'PictureBoxDragInsertTop
        '
        Me.PictureBoxDragInsertTop.BackColor = System.Drawing.Color.Yellow
        Me.PictureBoxDragInsertTop.Image = My.Resources.Resources.DragInsertTop
        Me.PictureBoxDragInsertTop.Location = New System.Drawing.Point(514, 334)
        Me.PictureBoxDragInsertTop.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBoxDragInsertTop.Name = "PictureBoxDragInsertTop"
        Me.PictureBoxDragInsertTop.Size = New System.Drawing.Size(37, 9)
        Me.PictureBoxDragInsertTop.TabIndex = 13
        Me.PictureBoxDragInsertTop.TabStop = False
        Me.PictureBoxDragInsertTop.Visible = False
        '
        'ButtonDrag
        '
        Me.ButtonDrag.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDrag.FlatAppearance.BorderSize = 0
        Me.ButtonDrag.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonDrag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonDrag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDrag.Image = My.Resources.Resources.BtnDrag
        Me.ButtonDrag.Location = New System.Drawing.Point(316, 284)
        Me.ButtonDrag.Name = "ButtonDrag"
        Me.ButtonDrag.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonDrag.Size = New System.Drawing.Size(22, 22)
        Me.ButtonDrag.TabIndex = 14
        Me.ButtonDrag.TabStop = False
        Me.ButtonDrag.UseVisualStyleBackColor = False
        Me.ButtonDrag.Visible = False
        '
        'ButtonLangNL
        '
        Me.ButtonLangNL.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangNL.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangNL.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangNL.FlatAppearance.BorderSize = 0
        Me.ButtonLangNL.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangNL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangNL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangNL.Image = My.Resources.Resources.NL
        Me.ButtonLangNL.Location = New System.Drawing.Point(869, 0)
        Me.ButtonLangNL.Name = "ButtonLangNL"
        Me.ButtonLangNL.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.ButtonLangNL.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangNL.TabIndex = 15
        Me.ButtonLangNL.TabStop = False
        Me.ButtonLangNL.Tag = "NL"
        Me.ButtonLangNL.UseVisualStyleBackColor = False
        '
        'ButtonLangDE
        '
        Me.ButtonLangDE.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangDE.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangDE.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangDE.FlatAppearance.BorderSize = 0
        Me.ButtonLangDE.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangDE.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangDE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangDE.Image = My.Resources.Resources.DE
        Me.ButtonLangDE.Location = New System.Drawing.Point(704, 0)
        Me.ButtonLangDE.Name = "ButtonLangDE"
        Me.ButtonLangDE.Padding = New System.Windows.Forms.Padding(0, 0, 2, 1)
        Me.ButtonLangDE.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangDE.TabIndex = 16
        Me.ButtonLangDE.TabStop = False
        Me.ButtonLangDE.Tag = "DE"
        Me.ButtonLangDE.UseVisualStyleBackColor = False
        '
        'ButtonLangEN
        '
        Me.ButtonLangEN.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangEN.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangEN.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangEN.FlatAppearance.BorderSize = 0
        Me.ButtonLangEN.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangEN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangEN.Image = My.Resources.Resources.EN
        Me.ButtonLangEN.Location = New System.Drawing.Point(737, 0)
        Me.ButtonLangEN.Name = "ButtonLangEN"
        Me.ButtonLangEN.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.ButtonLangEN.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangEN.TabIndex = 17
        Me.ButtonLangEN.TabStop = False
        Me.ButtonLangEN.Tag = "EN"
        Me.ButtonLangEN.UseVisualStyleBackColor = False
        '
        'ButtonLangES
        '
        Me.ButtonLangES.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangES.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangES.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangES.FlatAppearance.BorderSize = 0
        Me.ButtonLangES.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangES.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangES.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangES.Image = My.Resources.Resources.ES
        Me.ButtonLangES.Location = New System.Drawing.Point(770, 0)
        Me.ButtonLangES.Name = "ButtonLangES"
        Me.ButtonLangES.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.ButtonLangES.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangES.TabIndex = 18
        Me.ButtonLangES.TabStop = False
        Me.ButtonLangES.Tag = "ES"
        Me.ButtonLangES.UseVisualStyleBackColor = False
        '
        'ButtonLangIT
        '
        Me.ButtonLangIT.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangIT.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangIT.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangIT.FlatAppearance.BorderSize = 0
        Me.ButtonLangIT.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangIT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangIT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangIT.Image = My.Resources.Resources.IT
        Me.ButtonLangIT.Location = New System.Drawing.Point(836, 0)
        Me.ButtonLangIT.Name = "ButtonLangIT"
        Me.ButtonLangIT.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.ButtonLangIT.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangIT.TabIndex = 19
        Me.ButtonLangIT.TabStop = False
        Me.ButtonLangIT.Tag = "IT"
        Me.ButtonLangIT.UseVisualStyleBackColor = False
        '
        'ButtonLang
        '
        Me.ButtonLang.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLang.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLang.FlatAppearance.BorderSize = 0
        Me.ButtonLang.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLang.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonLang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLang.Image = My.Resources.Resources.NL
        Me.ButtonLang.Location = New System.Drawing.Point(902, 0)
        Me.ButtonLang.Name = "ButtonLang"
        Me.ButtonLang.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonLang.Size = New System.Drawing.Size(30, PanelTopMenuHeight)
        Me.ButtonLang.TabIndex = 20
        Me.ButtonLang.TabStop = False
        Me.ButtonLang.UseVisualStyleBackColor = False
        '
        'ButtonLangFR
        '
        Me.ButtonLangFR.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLangFR.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonLangFR.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLangFR.FlatAppearance.BorderSize = 0
        Me.ButtonLangFR.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonLangFR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLangFR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLangFR.Image = My.Resources.Resources.FR
        Me.ButtonLangFR.Location = New System.Drawing.Point(803, 0)
        Me.ButtonLangFR.Name = "ButtonLangFR"
        Me.ButtonLangFR.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.ButtonLangFR.Size = New System.Drawing.Size(33, PanelTopMenuHeight)
        Me.ButtonLangFR.TabIndex = 21
        Me.ButtonLangFR.TabStop = False
        Me.ButtonLangFR.Tag = "FR"
        Me.ButtonLangFR.UseVisualStyleBackColor = False
        '
        'PanelTopMenu
        '
        Me.PanelTopMenu.BackColor = System.Drawing.Color.Transparent
        Me.PanelTopMenu.BackgroundImage = CType(resources.GetObject("PanelTopMenu.BackgroundImage"), System.Drawing.Image)
        Me.PanelTopMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelTopMenu.Controls.Add(Me.FlowLayoutPanelThemes)
        Me.PanelTopMenu.Controls.Add(Me.ButtonThemes)
        Me.PanelTopMenu.Controls.Add(Me.ButtonInstall)
        Me.PanelTopMenu.Controls.Add(Me.LabelLogo)
        Me.PanelTopMenu.Controls.Add(Me.PictureBoxLogo)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangDE)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangEN)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangES)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangFR)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangIT)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLangNL)
        Me.PanelTopMenu.Controls.Add(Me.ButtonLang)
        Me.PanelTopMenu.Controls.Add(Me.ButtonMin)
        Me.PanelTopMenu.Controls.Add(Me.ButtonCerrar)
        Me.PanelTopMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelTopMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelTopMenu.Name = "PanelTopMenu"
        Me.PanelTopMenu.Size = New System.Drawing.Size(1005, PanelTopMenuHeight)
        Me.PanelTopMenu.TabIndex = 0
        '
        'LabelLogo
        '
        Me.LabelLogo.BackColor = System.Drawing.Color.Transparent
        Me.LabelLogo.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLogo.ForeColor = System.Drawing.Color.White
        Me.LabelLogo.Location = New System.Drawing.Point(42, 0)
        Me.LabelLogo.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.LabelLogo.Name = "LabelLogo"
        Me.LabelLogo.Padding = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.LabelLogo.Size = New System.Drawing.Size(100, PanelTopMenuHeight)
        Me.LabelLogo.TabIndex = 0
        Me.LabelLogo.Text = "Zenvirio 8"
        Me.LabelLogo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'BackgroundWorkerAddFiles
        '
        Me.BackgroundWorkerAddFiles.WorkerReportsProgress = True
        Me.BackgroundWorkerAddFiles.WorkerSupportsCancellation = True
        '
        'ButtonStop
        '
        Me.ButtonStop.BackColor = System.Drawing.Color.Transparent
        Me.ButtonStop.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonStop.FlatAppearance.BorderSize = 0
        Me.ButtonStop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.ButtonStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonStop.Image = CType(resources.GetObject("ButtonStop.Image"), System.Drawing.Image)
        Me.ButtonStop.Location = New System.Drawing.Point(9, 45)
        Me.ButtonStop.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.ButtonStop.Size = New System.Drawing.Size(28, 28)
        Me.ButtonStop.TabIndex = 20
        Me.ButtonStop.TabStop = False
        Me.ButtonStop.Tag = "ES"
        Me.ButtonStop.UseVisualStyleBackColor = False
        Me.ButtonStop.Visible = False
        '
        'FormMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1036, 704)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.PanelTopMenu)
        Me.Controls.Add(Me.ButtonDrag)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.PictureBoxDragInsertTop)
        Me.Controls.Add(Me.PictureBoxDragInsertLeft)
        Me.Controls.Add(Me.ButtonHome)
        Me.Controls.Add(Me.PanelControlMenu)
        Me.Controls.Add(Me.PanelControlFillerMenu)
        Me.Controls.Add(Me.PanelControlFiller)
        Me.Controls.Add(Me.PanelControl)
        Me.Controls.Add(Me.SplitContainerCenter)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZENVIRIO 8"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.ProgDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguagesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerCenter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerCenter.ResumeLayout(False)
        Me.PanelControlFillerMenu.ResumeLayout(False)
        Me.PanelControlMenu.ResumeLayout(False)
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl.ResumeLayout(False)
        Me.PanelControlFiller.ResumeLayout(False)
        CType(Me.ThemesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDragInsertLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDragInsertTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTopMenu.ResumeLayout(False)
        Me.PanelTopMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
