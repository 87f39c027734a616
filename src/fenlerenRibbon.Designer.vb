<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fenlerenRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Erforderlich für die Unterstützung des Windows Form-Designers
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    'Die Komponente überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Komponenten-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Routine ist für den Komponenten-Designer erforderlich.
    'Die Routine kann mit dem Komponenten-Designer geändert werden.
    'Die Routine nicht mit dem Code-Editor ändern.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDropDownItem1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItem2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Me.fenlerenData = Me.Factory.CreateRibbonTab()
        Me.grpODBC = Me.Factory.CreateRibbonGroup()
        Me.Box1 = Me.Factory.CreateRibbonBox()
        Me.cmdODBC = Me.Factory.CreateRibbonComboBox()
        Me.Box3 = Me.Factory.CreateRibbonBox()
        Me.grpFile = Me.Factory.CreateRibbonGroup()
        Me.grpDatenauswahl = Me.Factory.CreateRibbonGroup()
        Me.cmdTable = Me.Factory.CreateRibbonComboBox()
        Me.cmdView = Me.Factory.CreateRibbonComboBox()
        Me.cmdProzeduren = Me.Factory.CreateRibbonComboBox()
        Me.Separator1 = Me.Factory.CreateRibbonSeparator()
        Me.Box2 = Me.Factory.CreateRibbonBox()
        Me.grpOption = Me.Factory.CreateRibbonGroup()
        Me.chkUpdate = Me.Factory.CreateRibbonCheckBox()
        Me.chkAutoFilter = Me.Factory.CreateRibbonCheckBox()
        Me.chkBreite = Me.Factory.CreateRibbonCheckBox()
        Me.chkBeschriftung = Me.Factory.CreateRibbonCheckBox()
        Me.grpFENLEREN = Me.Factory.CreateRibbonGroup()
        Me.btnReading = Me.Factory.CreateRibbonButton()
        Me.btnNew = Me.Factory.CreateRibbonButton()
        Me.btnFile = Me.Factory.CreateRibbonButton()
        Me.btnShow = Me.Factory.CreateRibbonButton()
        Me.btnSQL = Me.Factory.CreateRibbonButton()
        Me.cmbLanguage = Me.Factory.CreateRibbonGallery()
        Me.btnVisit = Me.Factory.CreateRibbonButton()
        Me.btnDemo = Me.Factory.CreateRibbonButton()
        Me.fenlerenData.SuspendLayout()
        Me.grpODBC.SuspendLayout()
        Me.Box1.SuspendLayout()
        Me.Box3.SuspendLayout()
        Me.grpFile.SuspendLayout()
        Me.grpDatenauswahl.SuspendLayout()
        Me.Box2.SuspendLayout()
        Me.grpOption.SuspendLayout()
        Me.grpFENLEREN.SuspendLayout()
        '
        'fenlerenData
        '
        Me.fenlerenData.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.fenlerenData.Groups.Add(Me.grpODBC)
        Me.fenlerenData.Groups.Add(Me.grpFile)
        Me.fenlerenData.Groups.Add(Me.grpDatenauswahl)
        Me.fenlerenData.Groups.Add(Me.grpOption)
        Me.fenlerenData.Groups.Add(Me.grpFENLEREN)
        Me.fenlerenData.Label = "FENLEREN-Data"
        Me.fenlerenData.Name = "fenlerenData"
        '
        'grpODBC
        '
        Me.grpODBC.Items.Add(Me.Box1)
        Me.grpODBC.Label = "ODBC-Datenquellen"
        Me.grpODBC.Name = "grpODBC"
        '
        'Box1
        '
        Me.Box1.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.Box1.Items.Add(Me.cmdODBC)
        Me.Box1.Items.Add(Me.Box3)
        Me.Box1.Name = "Box1"
        '
        'cmdODBC
        '
        Me.cmdODBC.Label = "ODBC"
        Me.cmdODBC.Name = "cmdODBC"
        Me.cmdODBC.OfficeImageId = "DatabaseOpenFromProject"
        Me.cmdODBC.ScreenTip = "Öffnen Sie und wählen die die Schnittstelle aus"
        Me.cmdODBC.ShowImage = True
        Me.cmdODBC.SizeString = "999999999999999999"
        Me.cmdODBC.SuperTip = "In dieser Spalte zeigen wir alle Verbinungen an"
        Me.cmdODBC.Text = Nothing
        '
        'Box3
        '
        Me.Box3.Items.Add(Me.btnReading)
        Me.Box3.Items.Add(Me.btnNew)
        Me.Box3.Name = "Box3"
        '
        'grpFile
        '
        Me.grpFile.Items.Add(Me.btnFile)
        Me.grpFile.Label = "Aus Datei"
        Me.grpFile.Name = "grpFile"
        '
        'grpDatenauswahl
        '
        Me.grpDatenauswahl.Items.Add(Me.cmdTable)
        Me.grpDatenauswahl.Items.Add(Me.cmdView)
        Me.grpDatenauswahl.Items.Add(Me.cmdProzeduren)
        Me.grpDatenauswahl.Items.Add(Me.btnShow)
        Me.grpDatenauswahl.Items.Add(Me.Separator1)
        Me.grpDatenauswahl.Items.Add(Me.Box2)
        Me.grpDatenauswahl.Label = "Datenauswahl"
        Me.grpDatenauswahl.Name = "grpDatenauswahl"
        '
        'cmdTable
        '
        Me.cmdTable.Label = "Tabellen"
        Me.cmdTable.Name = "cmdTable"
        Me.cmdTable.OfficeImageId = "DatabaseAnalyzeTable"
        Me.cmdTable.ScreenTip = "Tabellen anzeigen"
        Me.cmdTable.ShowImage = True
        Me.cmdTable.SizeString = "999999999999999999"
        Me.cmdTable.SuperTip = "Zeigt Ihnen alle ausgelesenen Tabellen an"
        Me.cmdTable.Text = Nothing
        '
        'cmdView
        '
        Me.cmdView.Label = "Abfragen"
        Me.cmdView.Name = "cmdView"
        Me.cmdView.OfficeImageId = "ReadingViewShowOriginalOrFinalDocument"
        Me.cmdView.ScreenTip = "Abfragen anzeigen"
        Me.cmdView.ShowImage = True
        Me.cmdView.SizeString = "999999999999999999"
        Me.cmdView.SuperTip = "Zeigt Ihnen alle ausgelesenen Abfragen an"
        Me.cmdView.Text = Nothing
        '
        'cmdProzeduren
        '
        Me.cmdProzeduren.Label = "Prozeduren"
        Me.cmdProzeduren.Name = "cmdProzeduren"
        Me.cmdProzeduren.OfficeImageId = "AdpStoredProcedureQueryMakeTable"
        Me.cmdProzeduren.ShowImage = True
        Me.cmdProzeduren.SizeString = "999999999999999999"
        Me.cmdProzeduren.Text = Nothing
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'Box2
        '
        Me.Box2.Items.Add(Me.btnSQL)
        Me.Box2.Name = "Box2"
        '
        'grpOption
        '
        Me.grpOption.Items.Add(Me.chkUpdate)
        Me.grpOption.Items.Add(Me.chkAutoFilter)
        Me.grpOption.Items.Add(Me.chkBreite)
        Me.grpOption.Items.Add(Me.chkBeschriftung)
        Me.grpOption.Items.Add(Me.cmbLanguage)
        Me.grpOption.Label = "Optionen"
        Me.grpOption.Name = "grpOption"
        '
        'chkUpdate
        '
        Me.chkUpdate.Label = "Direkt anzeigen"
        Me.chkUpdate.Name = "chkUpdate"
        Me.chkUpdate.ScreenTip = "Zeigt die Daten an"
        Me.chkUpdate.SuperTip = "Zeigt die Daten direkt beim einlesen an"
        '
        'chkAutoFilter
        '
        Me.chkAutoFilter.Label = "Autofilter"
        Me.chkAutoFilter.Name = "chkAutoFilter"
        '
        'chkBreite
        '
        Me.chkBreite.Label = "Breite/Höhe"
        Me.chkBreite.Name = "chkBreite"
        '
        'chkBeschriftung
        '
        Me.chkBeschriftung.Label = "Beschriftung"
        Me.chkBeschriftung.Name = "chkBeschriftung"
        '
        'grpFENLEREN
        '
        Me.grpFENLEREN.Items.Add(Me.btnVisit)
        Me.grpFENLEREN.Items.Add(Me.btnDemo)
        Me.grpFENLEREN.Label = "JaltaRa Entwicklung"
        Me.grpFENLEREN.Name = "grpFENLEREN"
        '
        'btnReading
        '
        Me.btnReading.Label = "Einlesen"
        Me.btnReading.Name = "btnReading"
        Me.btnReading.OfficeImageId = "ReadingMode"
        Me.btnReading.ScreenTip = "Einlesen"
        Me.btnReading.ShowImage = True
        Me.btnReading.SuperTip = "Einlesen der installierten ODBC-Einträge"
        '
        'btnNew
        '
        Me.btnNew.Label = "Hinzufügen"
        Me.btnNew.Name = "btnNew"
        Me.btnNew.OfficeImageId = "CreateDataMacro"
        Me.btnNew.ScreenTip = "Hinzufügen"
        Me.btnNew.ShowImage = True
        Me.btnNew.SuperTip = "Fügt einen neue ODBC-Schnittstelle hinzu"
        '
        'btnFile
        '
        Me.btnFile.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnFile.Label = "Offnen"
        Me.btnFile.Name = "btnFile"
        Me.btnFile.OfficeImageId = "BlogOpenExisting"
        Me.btnFile.ShowImage = True
        '
        'btnShow
        '
        Me.btnShow.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnShow.Label = "Zeige Daten"
        Me.btnShow.Name = "btnShow"
        Me.btnShow.OfficeImageId = "CacheListData"
        Me.btnShow.ShowImage = True
        Me.btnShow.SuperTip = "Leert zuvor die Tabelle und liest die Datenauswahl ein"
        '
        'btnSQL
        '
        Me.btnSQL.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSQL.Label = "SQL"
        Me.btnSQL.Name = "btnSQL"
        Me.btnSQL.OfficeImageId = "AdpStoredProcedureEditSql"
        Me.btnSQL.ScreenTip = "SQL - Statement"
        Me.btnSQL.ShowImage = True
        Me.btnSQL.SuperTip = "Führen Sie ein SQL-Statement aus"
        '
        'cmbLanguage
        '
        RibbonDropDownItem1.Image = My.Resources.Resources.DE
        RibbonDropDownItem1.Label = "DE"
        RibbonDropDownItem2.Image = My.Resources.Resources.GB
        RibbonDropDownItem2.Label = "GB"
        Me.cmbLanguage.Items.Add(RibbonDropDownItem1)
        Me.cmbLanguage.Items.Add(RibbonDropDownItem2)
        Me.cmbLanguage.Label = "Language"
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.ShowImage = True
        '
        'btnVisit
        '
        Me.btnVisit.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnVisit.Image = My.Resources.Resources.FENLERENLogo
        Me.btnVisit.Label = "Besuchen Sie mich im Web"
        Me.btnVisit.Name = "btnVisit"
        Me.btnVisit.ShowImage = True
        Me.btnVisit.SuperTip = "Startet Ihren Standardbrowser"
        '
        'btnDemo
        '
        Me.btnDemo.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnDemo.Image = My.Resources.Resources.paypal
        Me.btnDemo.Label = "Add-In kaufen"
        Me.btnDemo.Name = "btnDemo"
        Me.btnDemo.ShowImage = True
        Me.btnDemo.SuperTip = "Kaufen Sie das AddIn"
        '
        'fenlerenRibbon
        '
        Me.Name = "fenlerenRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.fenlerenData)
        Me.fenlerenData.ResumeLayout(False)
        Me.fenlerenData.PerformLayout()
        Me.grpODBC.ResumeLayout(False)
        Me.grpODBC.PerformLayout()
        Me.Box1.ResumeLayout(False)
        Me.Box1.PerformLayout()
        Me.Box3.ResumeLayout(False)
        Me.Box3.PerformLayout()
        Me.grpFile.ResumeLayout(False)
        Me.grpFile.PerformLayout()
        Me.grpDatenauswahl.ResumeLayout(False)
        Me.grpDatenauswahl.PerformLayout()
        Me.Box2.ResumeLayout(False)
        Me.Box2.PerformLayout()
        Me.grpOption.ResumeLayout(False)
        Me.grpOption.PerformLayout()
        Me.grpFENLEREN.ResumeLayout(False)
        Me.grpFENLEREN.PerformLayout()

    End Sub

    Friend WithEvents fenlerenData As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpODBC As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cmdODBC As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents Box1 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents btnReading As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnNew As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpDatenauswahl As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cmdTable As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents cmdView As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents btnShow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Box2 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents grpFENLEREN As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnVisit As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDemo As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents chkUpdate As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents btnSQL As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnFile As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpFile As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpOption As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents chkAutoFilter As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents chkBreite As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Box3 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents cmdProzeduren As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents chkBeschriftung As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents cmbLanguage As Microsoft.Office.Tools.Ribbon.RibbonGallery
End Class
