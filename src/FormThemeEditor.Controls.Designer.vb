Partial Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColorDialogRGB As System.Windows.Forms.ColorDialog
    Friend WithEvents BtnNavBackgroundC As System.Windows.Forms.Button
    Friend WithEvents BtnNavFillerBackgroundC As System.Windows.Forms.Button
    Friend WithEvents PanelNavegar As System.Windows.Forms.Panel
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents PanelForm As System.Windows.Forms.Panel
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents PictureBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents BtnNavFillerHoverBackgroundC As System.Windows.Forms.Button
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents BtnMenuHoverBackgroundC As System.Windows.Forms.Button
    Friend WithEvents BtnMenuFillerHoverBackgroundC As System.Windows.Forms.Button
    Friend WithEvents BtnMenuFillerBackgroundC As System.Windows.Forms.Button
    Friend WithEvents BtnMenuBackgroundC As System.Windows.Forms.Button
    Friend WithEvents BtnNavHoverBackgroundC As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ComboBoxThemes As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxThemeName As System.Windows.Forms.TextBox
    Friend WithEvents BtnNavFillerBorderC As System.Windows.Forms.Button
    Friend WithEvents BtnMenuFillerBorderC As System.Windows.Forms.Button
    Friend WithEvents ButtonThemeImg As System.Windows.Forms.Button
    Friend WithEvents ButtonFondoImg As System.Windows.Forms.Button
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonDeleteTheme As System.Windows.Forms.Button
    Friend WithEvents ButtonAddTheme As System.Windows.Forms.Button
    Friend WithEvents ButtonAaNav As System.Windows.Forms.Button
    Friend WithEvents ButtonAaMenu As System.Windows.Forms.Button
    Friend WithEvents ButtonAaRGBNav As System.Windows.Forms.Button
    Friend WithEvents ButtonAaRGBMenu As System.Windows.Forms.Button
    Friend WithEvents ButtonAnular As System.Windows.Forms.Button
    Friend WithEvents ButtonFondoRGB As System.Windows.Forms.Button
    Friend WithEvents CheckBoxFondoImg As System.Windows.Forms.CheckBox
End Class
