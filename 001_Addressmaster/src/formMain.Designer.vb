Partial Class formMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
      MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Dim Scheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
      Me.GridMain = New Janus.Windows.GridEX.GridEX
      Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
      Me.EditBoxClipboard = New Janus.Windows.GridEX.EditControls.EditBox
      Me.cmdGetFromClipBoard = New Janus.Windows.EditControls.UIButton
      Me.cmdAddContact = New Janus.Windows.EditControls.UIButton
      Me.cmdNewContact = New Janus.Windows.EditControls.UIButton
      Me.UiTabMain = New Janus.Windows.UI.Tab.UITab
      Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage
      Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage
      Me.comboDelimiter = New Janus.Windows.EditControls.UIComboBox
      Me.LabelDelimiter = New System.Windows.Forms.Label
      Me.EditClipDelimiter = New Janus.Windows.GridEX.EditControls.EditBox
      Me.GroupBoxDelimiterInfo = New Janus.Windows.EditControls.UIGroupBox
      Me.LabelDelimiterWarning = New System.Windows.Forms.Label
      Me.LabelDelimiterInfo = New System.Windows.Forms.Label
      Me.CheckBoxUseDelimiter = New Janus.Windows.EditControls.UICheckBox
      Me.cmdDelimiterContinue = New Janus.Windows.EditControls.UIButton
      Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage
      Me.cmdSaveDefaultDef = New Janus.Windows.EditControls.UIButton
      Me.cmdLoadDef = New Janus.Windows.EditControls.UIButton
      Me.cmdClearDef = New Janus.Windows.EditControls.UIButton
      Me.cmdDelDefRow = New Janus.Windows.EditControls.UIButton
      Me.GroupBoxDefInfo = New Janus.Windows.EditControls.UIGroupBox
      Me.LabelDefInfo = New System.Windows.Forms.Label
      Me.CheckBoxDefs = New Janus.Windows.EditControls.UICheckBox
      Me.GridZusatzDef = New Janus.Windows.GridEX.GridEX
      Me.UiTabPage4 = New Janus.Windows.UI.Tab.UITabPage
      Me.lblKontakt = New System.Windows.Forms.Label
      Me.lblVersion = New System.Windows.Forms.Label
      Me.PictureBox1 = New System.Windows.Forms.PictureBox
      Me.cmdMail = New Janus.Windows.EditControls.UIButton
      Me.cmdHomePage = New Janus.Windows.EditControls.UIButton
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.GroupBoxRegister = New Janus.Windows.EditControls.UIGroupBox
      Me.Label6 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.LabelRegistered = New System.Windows.Forms.Label
      Me.EditBoxRegKey = New Janus.Windows.GridEX.EditControls.EditBox
      Me.EditBoxName3 = New Janus.Windows.GridEX.EditControls.EditBox
      Me.EditBoxName2 = New Janus.Windows.GridEX.EditControls.EditBox
      Me.EditBoxName1 = New Janus.Windows.GridEX.EditControls.EditBox
      Me.cmdRegister = New Janus.Windows.EditControls.UIButton
      Me.cmdUpdate = New Janus.Windows.EditControls.UIButton
      Me.linkeMail = New System.Windows.Forms.LinkLabel
      Me.linkWebsite = New System.Windows.Forms.LinkLabel
      Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
      Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
      CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.UiTabMain, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiTabMain.SuspendLayout()
      Me.UiTabPage1.SuspendLayout()
      Me.UiTabPage2.SuspendLayout()
      CType(Me.GroupBoxDelimiterInfo, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupBoxDelimiterInfo.SuspendLayout()
      Me.UiTabPage3.SuspendLayout()
      CType(Me.GroupBoxDefInfo, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupBoxDefInfo.SuspendLayout()
      CType(Me.GridZusatzDef, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiTabPage4.SuspendLayout()
      CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.GroupBoxRegister, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupBoxRegister.SuspendLayout()
      Me.SuspendLayout()
      '
      'GridMain
      '
      Me.GridMain.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.[True]
      Me.GridMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.GridMain.GroupByBoxVisible = False
      Me.GridMain.GroupRowVisualStyle = Janus.Windows.GridEX.GroupRowVisualStyle.UseControlStyle
      Me.GridMain.Location = New System.Drawing.Point(8, 8)
      Me.GridMain.Name = "GridMain"
      Me.GridMain.Size = New System.Drawing.Size(590, 350)
      Me.GridMain.TabIndex = 0
      Me.GridMain.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.GridMain.VisualStyleAreas.CardsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.CheckBoxStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.ControlBorderStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.EditControlsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.GroupByBoxStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.GroupRowsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.HeadersStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.ScrollBarsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleAreas.TreeGliphsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridMain.VisualStyleManager = Me.VisualStyleManager1
      '
      'VisualStyleManager1
      '
      Scheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
      Scheme1.Name = "Scheme0"
      Scheme1.OfficeCustomColor = System.Drawing.Color.Empty
      Scheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2003
      Me.VisualStyleManager1.ColorSchemes.Add(Scheme1)
      '
      'EditBoxClipboard
      '
      Me.EditBoxClipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.EditBoxClipboard.Location = New System.Drawing.Point(8, 368)
      Me.EditBoxClipboard.Multiline = True
      Me.EditBoxClipboard.Name = "EditBoxClipboard"
      Me.EditBoxClipboard.ScrollBars = System.Windows.Forms.ScrollBars.Both
      Me.EditBoxClipboard.Size = New System.Drawing.Size(590, 128)
      Me.EditBoxClipboard.TabIndex = 1
      Me.EditBoxClipboard.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditBoxClipboard.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditBoxClipboard.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdGetFromClipBoard
      '
      Me.cmdGetFromClipBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdGetFromClipBoard.Icon = CType(resources.GetObject("cmdGetFromClipBoard.Icon"), System.Drawing.Icon)
      Me.cmdGetFromClipBoard.Location = New System.Drawing.Point(8, 504)
      Me.cmdGetFromClipBoard.Name = "cmdGetFromClipBoard"
      Me.cmdGetFromClipBoard.Size = New System.Drawing.Size(210, 32)
      Me.cmdGetFromClipBoard.TabIndex = 2
      Me.cmdGetFromClipBoard.Text = " Hole aus Zwischenablage"
      Me.cmdGetFromClipBoard.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdGetFromClipBoard.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdAddContact
      '
      Me.cmdAddContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdAddContact.Icon = CType(resources.GetObject("cmdAddContact.Icon"), System.Drawing.Icon)
      Me.cmdAddContact.Location = New System.Drawing.Point(224, 504)
      Me.cmdAddContact.Name = "cmdAddContact"
      Me.cmdAddContact.Size = New System.Drawing.Size(175, 32)
      Me.cmdAddContact.TabIndex = 3
      Me.cmdAddContact.Text = " Bearbeite Kontakt"
      Me.cmdAddContact.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdAddContact.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdNewContact
      '
      Me.cmdNewContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdNewContact.Icon = CType(resources.GetObject("cmdNewContact.Icon"), System.Drawing.Icon)
      Me.cmdNewContact.Location = New System.Drawing.Point(406, 504)
      Me.cmdNewContact.Name = "cmdNewContact"
      Me.cmdNewContact.Size = New System.Drawing.Size(192, 32)
      Me.cmdNewContact.TabIndex = 4
      Me.cmdNewContact.Text = "Lege neuen Kontakt an"
      Me.cmdNewContact.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdNewContact.VisualStyleManager = Me.VisualStyleManager1
      '
      'UiTabMain
      '
      Me.UiTabMain.FirstTabOffset = 3
      Me.UiTabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.UiTabMain.Location = New System.Drawing.Point(0, 0)
      Me.UiTabMain.Name = "UiTabMain"
      Me.UiTabMain.Size = New System.Drawing.Size(610, 570)
      Me.UiTabMain.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
      Me.UiTabMain.TabIndex = 5
      Me.UiTabMain.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage3, Me.UiTabPage4})
      Me.UiTabMain.TabsStateStyles.SelectedFormatStyle.FontBold = Janus.Windows.UI.TriState.[True]
      Me.UiTabMain.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2003
      Me.UiTabMain.VisualStyleManager = Me.VisualStyleManager1
      '
      'UiTabPage1
      '
      Me.UiTabPage1.AllowClose = False
      Me.UiTabPage1.Controls.Add(Me.GridMain)
      Me.UiTabPage1.Controls.Add(Me.EditBoxClipboard)
      Me.UiTabPage1.Controls.Add(Me.cmdGetFromClipBoard)
      Me.UiTabPage1.Controls.Add(Me.cmdAddContact)
      Me.UiTabPage1.Controls.Add(Me.cmdNewContact)
      Me.UiTabPage1.Icon = CType(resources.GetObject("UiTabPage1.Icon"), System.Drawing.Icon)
      Me.UiTabPage1.Location = New System.Drawing.Point(1, 24)
      Me.UiTabPage1.Name = "UiTabPage1"
      Me.UiTabPage1.Size = New System.Drawing.Size(608, 545)
      Me.UiTabPage1.TabStop = True
      Me.UiTabPage1.Text = "Addressgenius"
      '
      'UiTabPage2
      '
      Me.UiTabPage2.Controls.Add(Me.comboDelimiter)
      Me.UiTabPage2.Controls.Add(Me.LabelDelimiter)
      Me.UiTabPage2.Controls.Add(Me.EditClipDelimiter)
      Me.UiTabPage2.Controls.Add(Me.GroupBoxDelimiterInfo)
      Me.UiTabPage2.Controls.Add(Me.CheckBoxUseDelimiter)
      Me.UiTabPage2.Controls.Add(Me.cmdDelimiterContinue)
      Me.UiTabPage2.Icon = CType(resources.GetObject("UiTabPage2.Icon"), System.Drawing.Icon)
      Me.UiTabPage2.Location = New System.Drawing.Point(1, 24)
      Me.UiTabPage2.Name = "UiTabPage2"
      Me.UiTabPage2.Size = New System.Drawing.Size(608, 545)
      Me.UiTabPage2.TabStop = True
      Me.UiTabPage2.Text = "Trenner"
      '
      'comboDelimiter
      '
      Me.comboDelimiter.Location = New System.Drawing.Point(504, 408)
      Me.comboDelimiter.Name = "comboDelimiter"
      Me.comboDelimiter.Size = New System.Drawing.Size(88, 22)
      Me.comboDelimiter.TabIndex = 12
      Me.comboDelimiter.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.comboDelimiter.VisualStyleManager = Me.VisualStyleManager1
      '
      'LabelDelimiter
      '
      Me.LabelDelimiter.BackColor = System.Drawing.Color.Transparent
      Me.LabelDelimiter.Location = New System.Drawing.Point(408, 412)
      Me.LabelDelimiter.Name = "LabelDelimiter"
      Me.LabelDelimiter.Size = New System.Drawing.Size(96, 24)
      Me.LabelDelimiter.TabIndex = 11
      Me.LabelDelimiter.Text = "Trennzeichen :"
      '
      'EditClipDelimiter
      '
      Me.EditClipDelimiter.Location = New System.Drawing.Point(8, 8)
      Me.EditClipDelimiter.Multiline = True
      Me.EditClipDelimiter.Name = "EditClipDelimiter"
      Me.EditClipDelimiter.ReadOnly = True
      Me.EditClipDelimiter.Size = New System.Drawing.Size(590, 392)
      Me.EditClipDelimiter.TabIndex = 9
      Me.EditClipDelimiter.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditClipDelimiter.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditClipDelimiter.VisualStyleManager = Me.VisualStyleManager1
      '
      'GroupBoxDelimiterInfo
      '
      Me.GroupBoxDelimiterInfo.BackColor = System.Drawing.Color.Transparent
      Me.GroupBoxDelimiterInfo.Controls.Add(Me.LabelDelimiterWarning)
      Me.GroupBoxDelimiterInfo.Controls.Add(Me.LabelDelimiterInfo)
      Me.GroupBoxDelimiterInfo.Icon = CType(resources.GetObject("GroupBoxDelimiterInfo.Icon"), System.Drawing.Icon)
      Me.GroupBoxDelimiterInfo.Location = New System.Drawing.Point(8, 432)
      Me.GroupBoxDelimiterInfo.Name = "GroupBoxDelimiterInfo"
      Me.GroupBoxDelimiterInfo.Size = New System.Drawing.Size(590, 64)
      Me.GroupBoxDelimiterInfo.TabIndex = 8
      Me.GroupBoxDelimiterInfo.Text = "Hilfe"
      Me.GroupBoxDelimiterInfo.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
      Me.GroupBoxDelimiterInfo.VisualStyleManager = Me.VisualStyleManager1
      '
      'LabelDelimiterWarning
      '
      Me.LabelDelimiterWarning.ForeColor = System.Drawing.Color.Firebrick
      Me.LabelDelimiterWarning.Location = New System.Drawing.Point(16, 19)
      Me.LabelDelimiterWarning.Name = "LabelDelimiterWarning"
      Me.LabelDelimiterWarning.Size = New System.Drawing.Size(564, 32)
      Me.LabelDelimiterWarning.TabIndex = 8
      Me.LabelDelimiterWarning.Text = "Es konnte kein geeignetes Trennzeichen gefunden werden. Bitte bestimmen Sie ein e" & _
          "igenes Trennzeichen bzw. Zeichenfolge mit der Maus oder Tastatur."
      Me.LabelDelimiterWarning.Visible = False
      '
      'LabelDelimiterInfo
      '
      Me.LabelDelimiterInfo.Location = New System.Drawing.Point(16, 19)
      Me.LabelDelimiterInfo.Name = "LabelDelimiterInfo"
      Me.LabelDelimiterInfo.Size = New System.Drawing.Size(550, 40)
      Me.LabelDelimiterInfo.TabIndex = 7
      Me.LabelDelimiterInfo.Text = "Bitte markieren Sie das gewünschte Trennzeichen im Text oder geben Sie es direkt " & _
          "ein."
      '
      'CheckBoxUseDelimiter
      '
      Me.CheckBoxUseDelimiter.BackColor = System.Drawing.Color.Transparent
      Me.CheckBoxUseDelimiter.Location = New System.Drawing.Point(8, 408)
      Me.CheckBoxUseDelimiter.Name = "CheckBoxUseDelimiter"
      Me.CheckBoxUseDelimiter.Size = New System.Drawing.Size(384, 24)
      Me.CheckBoxUseDelimiter.TabIndex = 6
      Me.CheckBoxUseDelimiter.Text = "Aktiviere benutzerdefiniertes Trennzeichen für die Erkennung"
      Me.CheckBoxUseDelimiter.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.CheckBoxUseDelimiter.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdDelimiterContinue
      '
      Me.cmdDelimiterContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdDelimiterContinue.Icon = CType(resources.GetObject("cmdDelimiterContinue.Icon"), System.Drawing.Icon)
      Me.cmdDelimiterContinue.Location = New System.Drawing.Point(336, 504)
      Me.cmdDelimiterContinue.Name = "cmdDelimiterContinue"
      Me.cmdDelimiterContinue.Size = New System.Drawing.Size(264, 32)
      Me.cmdDelimiterContinue.TabIndex = 5
      Me.cmdDelimiterContinue.Text = "  mit der Erkennung fortfahren"
      Me.cmdDelimiterContinue.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdDelimiterContinue.VisualStyleManager = Me.VisualStyleManager1
      '
      'UiTabPage3
      '
      Me.UiTabPage3.Controls.Add(Me.cmdSaveDefaultDef)
      Me.UiTabPage3.Controls.Add(Me.cmdLoadDef)
      Me.UiTabPage3.Controls.Add(Me.cmdClearDef)
      Me.UiTabPage3.Controls.Add(Me.cmdDelDefRow)
      Me.UiTabPage3.Controls.Add(Me.GroupBoxDefInfo)
      Me.UiTabPage3.Controls.Add(Me.CheckBoxDefs)
      Me.UiTabPage3.Controls.Add(Me.GridZusatzDef)
      Me.UiTabPage3.Icon = CType(resources.GetObject("UiTabPage3.Icon"), System.Drawing.Icon)
      Me.UiTabPage3.Location = New System.Drawing.Point(1, 24)
      Me.UiTabPage3.Name = "UiTabPage3"
      Me.UiTabPage3.Size = New System.Drawing.Size(608, 545)
      Me.UiTabPage3.TabStop = True
      Me.UiTabPage3.Text = "Zusatz Definitionen"
      '
      'cmdSaveDefaultDef
      '
      Me.cmdSaveDefaultDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdSaveDefaultDef.Icon = CType(resources.GetObject("cmdSaveDefaultDef.Icon"), System.Drawing.Icon)
      Me.cmdSaveDefaultDef.Location = New System.Drawing.Point(306, 504)
      Me.cmdSaveDefaultDef.Name = "cmdSaveDefaultDef"
      Me.cmdSaveDefaultDef.Size = New System.Drawing.Size(126, 32)
      Me.cmdSaveDefaultDef.TabIndex = 11
      Me.cmdSaveDefaultDef.Text = " Speichern"
      Me.cmdSaveDefaultDef.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdSaveDefaultDef.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdLoadDef
      '
      Me.cmdLoadDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdLoadDef.Icon = CType(resources.GetObject("cmdLoadDef.Icon"), System.Drawing.Icon)
      Me.cmdLoadDef.Location = New System.Drawing.Point(438, 504)
      Me.cmdLoadDef.Name = "cmdLoadDef"
      Me.cmdLoadDef.Size = New System.Drawing.Size(161, 32)
      Me.cmdLoadDef.TabIndex = 9
      Me.cmdLoadDef.Text = "Definitionen laden"
      Me.cmdLoadDef.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdLoadDef.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdClearDef
      '
      Me.cmdClearDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdClearDef.Icon = CType(resources.GetObject("cmdClearDef.Icon"), System.Drawing.Icon)
      Me.cmdClearDef.Location = New System.Drawing.Point(157, 504)
      Me.cmdClearDef.Name = "cmdClearDef"
      Me.cmdClearDef.Size = New System.Drawing.Size(144, 32)
      Me.cmdClearDef.TabIndex = 8
      Me.cmdClearDef.Text = "Alles löschen"
      Me.cmdClearDef.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdClearDef.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdDelDefRow
      '
      Me.cmdDelDefRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdDelDefRow.Icon = CType(resources.GetObject("cmdDelDefRow.Icon"), System.Drawing.Icon)
      Me.cmdDelDefRow.Location = New System.Drawing.Point(8, 504)
      Me.cmdDelDefRow.Name = "cmdDelDefRow"
      Me.cmdDelDefRow.Size = New System.Drawing.Size(144, 32)
      Me.cmdDelDefRow.TabIndex = 7
      Me.cmdDelDefRow.Text = "Zeile löschen"
      Me.cmdDelDefRow.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdDelDefRow.VisualStyleManager = Me.VisualStyleManager1
      '
      'GroupBoxDefInfo
      '
      Me.GroupBoxDefInfo.BackColor = System.Drawing.Color.Transparent
      Me.GroupBoxDefInfo.Controls.Add(Me.LabelDefInfo)
      Me.GroupBoxDefInfo.ForeColor = System.Drawing.Color.Black
      Me.GroupBoxDefInfo.Icon = CType(resources.GetObject("GroupBoxDefInfo.Icon"), System.Drawing.Icon)
      Me.GroupBoxDefInfo.Location = New System.Drawing.Point(8, 401)
      Me.GroupBoxDefInfo.Name = "GroupBoxDefInfo"
      Me.GroupBoxDefInfo.Size = New System.Drawing.Size(590, 88)
      Me.GroupBoxDefInfo.TabIndex = 6
      Me.GroupBoxDefInfo.Text = "Hilfe"
      Me.GroupBoxDefInfo.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
      Me.GroupBoxDefInfo.VisualStyleManager = Me.VisualStyleManager1
      '
      'LabelDefInfo
      '
      Me.LabelDefInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelDefInfo.Location = New System.Drawing.Point(16, 16)
      Me.LabelDefInfo.Name = "LabelDefInfo"
      Me.LabelDefInfo.Size = New System.Drawing.Size(550, 64)
      Me.LabelDefInfo.TabIndex = 0
      Me.LabelDefInfo.Text = resources.GetString("LabelDefInfo.Text")
      '
      'CheckBoxDefs
      '
      Me.CheckBoxDefs.BackColor = System.Drawing.Color.Transparent
      Me.CheckBoxDefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.CheckBoxDefs.Location = New System.Drawing.Point(8, 373)
      Me.CheckBoxDefs.Name = "CheckBoxDefs"
      Me.CheckBoxDefs.Size = New System.Drawing.Size(500, 21)
      Me.CheckBoxDefs.TabIndex = 5
      Me.CheckBoxDefs.Text = "Aktiviere benutzerdefinierte Zeilenprüfung "
      Me.CheckBoxDefs.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.CheckBoxDefs.VisualStyleManager = Me.VisualStyleManager1
      '
      'GridZusatzDef
      '
      Me.GridZusatzDef.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.[True]
      Me.GridZusatzDef.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
      Me.GridZusatzDef.GroupByBoxVisible = False
      Me.GridZusatzDef.GroupRowVisualStyle = Janus.Windows.GridEX.GroupRowVisualStyle.UseControlStyle
      Me.GridZusatzDef.Location = New System.Drawing.Point(8, 8)
      Me.GridZusatzDef.Name = "GridZusatzDef"
      Me.GridZusatzDef.Size = New System.Drawing.Size(592, 360)
      Me.GridZusatzDef.TabIndex = 4
      Me.GridZusatzDef.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.GridZusatzDef.VisualStyleAreas.CardsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.CheckBoxStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.ControlBorderStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.EditControlsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.GroupByBoxStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.GroupRowsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.HeadersStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.ScrollBarsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleAreas.TreeGliphsStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      Me.GridZusatzDef.VisualStyleManager = Me.VisualStyleManager1
      '
      'UiTabPage4
      '
      Me.UiTabPage4.Controls.Add(Me.lblKontakt)
      Me.UiTabPage4.Controls.Add(Me.lblVersion)
      Me.UiTabPage4.Controls.Add(Me.PictureBox1)
      Me.UiTabPage4.Controls.Add(Me.cmdMail)
      Me.UiTabPage4.Controls.Add(Me.cmdHomePage)
      Me.UiTabPage4.Controls.Add(Me.Label2)
      Me.UiTabPage4.Controls.Add(Me.Label1)
      Me.UiTabPage4.Controls.Add(Me.GroupBoxRegister)
      Me.UiTabPage4.Controls.Add(Me.cmdUpdate)
      Me.UiTabPage4.Controls.Add(Me.linkeMail)
      Me.UiTabPage4.Controls.Add(Me.linkWebsite)
      Me.UiTabPage4.Icon = CType(resources.GetObject("UiTabPage4.Icon"), System.Drawing.Icon)
      Me.UiTabPage4.Location = New System.Drawing.Point(1, 24)
      Me.UiTabPage4.Name = "UiTabPage4"
      Me.UiTabPage4.Size = New System.Drawing.Size(608, 545)
      Me.UiTabPage4.TabStop = True
      Me.UiTabPage4.TabVisible = False
      Me.UiTabPage4.Tag = ""
      Me.UiTabPage4.Text = "Information"
      '
      'lblKontakt
      '
      Me.lblKontakt.BackColor = System.Drawing.Color.Transparent
      Me.lblKontakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblKontakt.Location = New System.Drawing.Point(184, 72)
      Me.lblKontakt.Name = "lblKontakt"
      Me.lblKontakt.Size = New System.Drawing.Size(408, 88)
      Me.lblKontakt.TabIndex = 12
      '
      'lblVersion
      '
      Me.lblVersion.BackColor = System.Drawing.Color.Transparent
      Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblVersion.Location = New System.Drawing.Point(445, 16)
      Me.lblVersion.Name = "lblVersion"
      Me.lblVersion.Size = New System.Drawing.Size(120, 19)
      Me.lblVersion.TabIndex = 11
      Me.lblVersion.Text = "(v. 0.0)"
      '
      'PictureBox1
      '
      Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
      Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
      Me.PictureBox1.Location = New System.Drawing.Point(52, 8)
      Me.PictureBox1.Name = "PictureBox1"
      Me.PictureBox1.Size = New System.Drawing.Size(72, 528)
      Me.PictureBox1.TabIndex = 10
      Me.PictureBox1.TabStop = False
      '
      'cmdMail
      '
      Me.cmdMail.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdMail.Icon = CType(resources.GetObject("cmdMail.Icon"), System.Drawing.Icon)
      Me.cmdMail.ImageSize = New System.Drawing.Size(24, 24)
      Me.cmdMail.Location = New System.Drawing.Point(184, 208)
      Me.cmdMail.Name = "cmdMail"
      Me.cmdMail.Size = New System.Drawing.Size(32, 32)
      Me.cmdMail.TabIndex = 9
      Me.cmdMail.TextHorizontalAlignment = Janus.Windows.EditControls.TextAlignment.Near
      Me.cmdMail.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdMail.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdHomePage
      '
      Me.cmdHomePage.Icon = CType(resources.GetObject("cmdHomePage.Icon"), System.Drawing.Icon)
      Me.cmdHomePage.ImageSize = New System.Drawing.Size(24, 24)
      Me.cmdHomePage.Location = New System.Drawing.Point(184, 168)
      Me.cmdHomePage.Name = "cmdHomePage"
      Me.cmdHomePage.Size = New System.Drawing.Size(32, 32)
      Me.cmdHomePage.TabIndex = 7
      Me.cmdHomePage.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdHomePage.VisualStyleManager = Me.VisualStyleManager1
      '
      'Label2
      '
      Me.Label2.BackColor = System.Drawing.Color.Transparent
      Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label2.Location = New System.Drawing.Point(184, 40)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(336, 23)
      Me.Label2.TabIndex = 6
      Me.Label2.Text = "© 2005 Beispiel Software Max Mustermann"
      '
      'Label1
      '
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.Location = New System.Drawing.Point(184, 8)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(256, 24)
      Me.Label1.TabIndex = 5
      Me.Label1.Text = "Addressgenius für ACT"
      '
      'GroupBoxRegister
      '
      Me.GroupBoxRegister.BackColor = System.Drawing.Color.Transparent
      Me.GroupBoxRegister.Controls.Add(Me.Label6)
      Me.GroupBoxRegister.Controls.Add(Me.Label3)
      Me.GroupBoxRegister.Controls.Add(Me.LabelRegistered)
      Me.GroupBoxRegister.Controls.Add(Me.EditBoxRegKey)
      Me.GroupBoxRegister.Controls.Add(Me.EditBoxName3)
      Me.GroupBoxRegister.Controls.Add(Me.EditBoxName2)
      Me.GroupBoxRegister.Controls.Add(Me.EditBoxName1)
      Me.GroupBoxRegister.Controls.Add(Me.cmdRegister)
      Me.GroupBoxRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.GroupBoxRegister.Icon = CType(resources.GetObject("GroupBoxRegister.Icon"), System.Drawing.Icon)
      Me.GroupBoxRegister.Location = New System.Drawing.Point(184, 264)
      Me.GroupBoxRegister.Name = "GroupBoxRegister"
      Me.GroupBoxRegister.Size = New System.Drawing.Size(408, 272)
      Me.GroupBoxRegister.TabIndex = 4
      Me.GroupBoxRegister.Text = "Registrierung"
      Me.GroupBoxRegister.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
      Me.GroupBoxRegister.VisualStyleManager = Me.VisualStyleManager1
      '
      'Label6
      '
      Me.Label6.BackColor = System.Drawing.Color.Transparent
      Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label6.Location = New System.Drawing.Point(8, 181)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(88, 16)
      Me.Label6.TabIndex = 9
      Me.Label6.Text = "Key :"
      '
      'Label3
      '
      Me.Label3.BackColor = System.Drawing.Color.Transparent
      Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label3.Location = New System.Drawing.Point(8, 74)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(88, 15)
      Me.Label3.TabIndex = 6
      Me.Label3.Text = "Name :"
      '
      'LabelRegistered
      '
      Me.LabelRegistered.BackColor = System.Drawing.Color.Transparent
      Me.LabelRegistered.Location = New System.Drawing.Point(8, 26)
      Me.LabelRegistered.Name = "LabelRegistered"
      Me.LabelRegistered.Size = New System.Drawing.Size(392, 40)
      Me.LabelRegistered.TabIndex = 5
      '
      'EditBoxRegKey
      '
      Me.EditBoxRegKey.Location = New System.Drawing.Point(8, 200)
      Me.EditBoxRegKey.Name = "EditBoxRegKey"
      Me.EditBoxRegKey.Size = New System.Drawing.Size(392, 22)
      Me.EditBoxRegKey.TabIndex = 4
      Me.EditBoxRegKey.Text = "0123-4567-89AB-CDEF"
      Me.EditBoxRegKey.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditBoxRegKey.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditBoxRegKey.VisualStyleManager = Me.VisualStyleManager1
      '
      'EditBoxName3
      '
      Me.EditBoxName3.Location = New System.Drawing.Point(8, 141)
      Me.EditBoxName3.Name = "EditBoxName3"
      Me.EditBoxName3.Size = New System.Drawing.Size(392, 22)
      Me.EditBoxName3.TabIndex = 3
      Me.EditBoxName3.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditBoxName3.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditBoxName3.VisualStyleManager = Me.VisualStyleManager1
      '
      'EditBoxName2
      '
      Me.EditBoxName2.Location = New System.Drawing.Point(8, 117)
      Me.EditBoxName2.Name = "EditBoxName2"
      Me.EditBoxName2.Size = New System.Drawing.Size(392, 22)
      Me.EditBoxName2.TabIndex = 2
      Me.EditBoxName2.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditBoxName2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditBoxName2.VisualStyleManager = Me.VisualStyleManager1
      '
      'EditBoxName1
      '
      Me.EditBoxName1.Location = New System.Drawing.Point(8, 93)
      Me.EditBoxName1.Name = "EditBoxName1"
      Me.EditBoxName1.Size = New System.Drawing.Size(392, 22)
      Me.EditBoxName1.TabIndex = 1
      Me.EditBoxName1.Text = "Bla"
      Me.EditBoxName1.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
      Me.EditBoxName1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
      Me.EditBoxName1.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdRegister
      '
      Me.cmdRegister.Icon = CType(resources.GetObject("cmdRegister.Icon"), System.Drawing.Icon)
      Me.cmdRegister.Location = New System.Drawing.Point(144, 232)
      Me.cmdRegister.Name = "cmdRegister"
      Me.cmdRegister.Size = New System.Drawing.Size(256, 32)
      Me.cmdRegister.TabIndex = 0
      Me.cmdRegister.Text = " Addressgenius registrieren"
      Me.cmdRegister.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdRegister.VisualStyleManager = Me.VisualStyleManager1
      '
      'cmdUpdate
      '
      Me.cmdUpdate.Icon = CType(resources.GetObject("cmdUpdate.Icon"), System.Drawing.Icon)
      Me.cmdUpdate.Location = New System.Drawing.Point(480, 208)
      Me.cmdUpdate.Name = "cmdUpdate"
      Me.cmdUpdate.Size = New System.Drawing.Size(104, 32)
      Me.cmdUpdate.TabIndex = 3
      Me.cmdUpdate.Text = " Update"
      Me.cmdUpdate.Visible = False
      Me.cmdUpdate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
      Me.cmdUpdate.VisualStyleManager = Me.VisualStyleManager1
      '
      'linkeMail
      '
      Me.linkeMail.ActiveLinkColor = System.Drawing.Color.White
      Me.linkeMail.BackColor = System.Drawing.Color.Transparent
      Me.linkeMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.linkeMail.Location = New System.Drawing.Point(224, 216)
      Me.linkeMail.Name = "linkeMail"
      Me.linkeMail.Size = New System.Drawing.Size(216, 19)
      Me.linkeMail.TabIndex = 2
      Me.linkeMail.TabStop = True
      Me.linkeMail.Text = "info@beispiel-software.example"
      '
      'linkWebsite
      '
      Me.linkWebsite.ActiveLinkColor = System.Drawing.Color.White
      Me.linkWebsite.BackColor = System.Drawing.Color.Transparent
      Me.linkWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.linkWebsite.Location = New System.Drawing.Point(224, 176)
      Me.linkWebsite.Name = "linkWebsite"
      Me.linkWebsite.Size = New System.Drawing.Size(168, 25)
      Me.linkWebsite.TabIndex = 1
      Me.linkWebsite.TabStop = True
      Me.linkWebsite.Text = "www.beispiel-software.example"
      '
      'OpenFileDialog
      '
      Me.OpenFileDialog.AddExtension = False
      Me.OpenFileDialog.Filter = "Definitionsdatei|*.def|Alle Dateien|*.*"
      Me.OpenFileDialog.Title = "Öffne Definitions Datei ..."
      '
      'SaveFileDialog
      '
      Me.SaveFileDialog.DefaultExt = "def"
      Me.SaveFileDialog.Filter = "Definitionsdatei|*.def|Alle Dateien|*.*"
      Me.SaveFileDialog.Title = "Speichern Definitionsdatei"
      '
      'formMain
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(607, 567)
      Me.Controls.Add(Me.UiTabMain)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximizeBox = False
      Me.Name = "formMain"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Addressgenius 2.26"
      CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.UiTabMain, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiTabMain.ResumeLayout(False)
      Me.UiTabPage1.ResumeLayout(False)
      Me.UiTabPage1.PerformLayout()
      Me.UiTabPage2.ResumeLayout(False)
      Me.UiTabPage2.PerformLayout()
      CType(Me.GroupBoxDelimiterInfo, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupBoxDelimiterInfo.ResumeLayout(False)
      Me.UiTabPage3.ResumeLayout(False)
      CType(Me.GroupBoxDefInfo, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupBoxDefInfo.ResumeLayout(False)
      CType(Me.GridZusatzDef, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiTabPage4.ResumeLayout(False)
      CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.GroupBoxRegister, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupBoxRegister.ResumeLayout(False)
      Me.GroupBoxRegister.PerformLayout()
      Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cmdGetFromClipBoard As Janus.Windows.EditControls.UIButton
  Friend WithEvents cmdNewContact As Janus.Windows.EditControls.UIButton
    Friend WithEvents GridMain As Janus.Windows.GridEX.GridEX
  Friend WithEvents UiTabMain As Janus.Windows.UI.Tab.UITab
  Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage3 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage4 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents GridZusatzDef As Janus.Windows.GridEX.GridEX
  Friend WithEvents cmdAddContact As Janus.Windows.EditControls.UIButton
  Friend WithEvents CheckBoxUseDelimiter As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents cmdDelimiterContinue As Janus.Windows.EditControls.UIButton
  Friend WithEvents GroupBoxDelimiterInfo As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents EditClipDelimiter As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents LabelDelimiter As System.Windows.Forms.Label
  Friend WithEvents cmdUpdate As Janus.Windows.EditControls.UIButton
  Friend WithEvents GroupBoxRegister As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents cmdRegister As Janus.Windows.EditControls.UIButton
  Friend WithEvents EditBoxName1 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents EditBoxName2 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents EditBoxName3 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents LabelRegistered As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents LabelDelimiterInfo As System.Windows.Forms.Label
  Friend WithEvents CheckBoxDefs As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents GroupBoxDefInfo As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents cmdLoadDef As Janus.Windows.EditControls.UIButton
  Friend WithEvents cmdSaveDefaultDef As Janus.Windows.EditControls.UIButton
  Friend WithEvents LabelDefInfo As System.Windows.Forms.Label
    Friend WithEvents EditBoxRegKey As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdClearDef As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdDelDefRow As Janus.Windows.EditControls.UIButton
    Friend WithEvents EditBoxClipboard As Janus.Windows.GridEX.EditControls.EditBox

    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LabelDelimiterWarning As System.Windows.Forms.Label
  Friend WithEvents linkeMail As System.Windows.Forms.LinkLabel
  Friend WithEvents linkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdHomePage As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdMail As Janus.Windows.EditControls.UIButton
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
  Friend WithEvents lblKontakt As System.Windows.Forms.Label
  Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents comboDelimiter As Janus.Windows.EditControls.UIComboBox
End Class
