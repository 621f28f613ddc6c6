Partial Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents mainMenuRebranding As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents toolBarNewFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarDeleteFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarUpload As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarDeleteFile As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarRenameFile As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarRenameFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolBarRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subItemLanguages As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuLanguageEnglish As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuLanguageFrench As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuLanguageGerman As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuLanguageSpanish As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents subItemThemes As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuLanguageMacedonian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuLanguageItalian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeCaramel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeMoneyTwins As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeLilian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeAsphaltWorld As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeiMaginary As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeBlack As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeBlue As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeCoffee As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeLiquidSky As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeLondonLiquidSky As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeGlassOceans As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuThemeStardust As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuUpgrade As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuHelpAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents logintrackCheckEncrypted As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnBackward As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbCurrentPath As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents panleEncryption As DevExpress.XtraEditors.PanelControl
End Class
