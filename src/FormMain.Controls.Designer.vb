Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents NotifyIconGomi As System.Windows.Forms.NotifyIcon
    Friend WithEvents BackgroundWorkerHandShake As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProgDataSet As System.Data.DataSet
    Friend WithEvents LanguagesDataSet As System.Data.DataSet
    Friend WithEvents SplitContainerCenter As System.Windows.Forms.SplitContainer
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents PictureBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonThemes As System.Windows.Forms.Button
    Friend WithEvents ButtonMin As System.Windows.Forms.Button
    Friend WithEvents PanelControl As System.Windows.Forms.Panel
    Friend WithEvents ButtonDel As System.Windows.Forms.Button
    Friend WithEvents ButtonMod As System.Windows.Forms.Button
    Friend WithEvents ButtonHome As System.Windows.Forms.Button
    Friend WithEvents PanelControlFiller As System.Windows.Forms.Panel
    Friend WithEvents ButtonWWW As System.Windows.Forms.Button
    Friend WithEvents ThemesDataSet As System.Data.DataSet
    Friend WithEvents FlowLayoutPanelThemes As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PictureBoxDragInsertLeft As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonFolder As System.Windows.Forms.Button
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents PanelControlFillerMenu As System.Windows.Forms.Panel
    Friend WithEvents ButtonAddMenu As System.Windows.Forms.Button
    Friend WithEvents PanelControlMenu As System.Windows.Forms.Panel
    Friend WithEvents ButtonDelMenu As System.Windows.Forms.Button
    Friend WithEvents ButtonModMenu As System.Windows.Forms.Button
    Friend WithEvents PictureBoxDragInsertTop As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonDrag As System.Windows.Forms.Button
    Friend WithEvents ButtonDelMenuFiller As System.Windows.Forms.Button
    Friend WithEvents ButtonLangNL As System.Windows.Forms.Button
    Friend WithEvents ButtonLangDE As System.Windows.Forms.Button
    Friend WithEvents ButtonLangEN As System.Windows.Forms.Button
End Class
