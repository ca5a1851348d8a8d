Partial Class FormMain
    Inherits Syrivik.Windows.Forms.MdiParentForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()

    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
    Me.ToolStripPanel1 = New System.Windows.Forms.ToolStripPanel
    Me.ToolStripDrawing = New System.Windows.Forms.ToolStrip
    Me.LineToolStripColorPicker = New Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker
    Me.LineWidthToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
    Me.FillToolStripColorPicker = New Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker
    Me.HSForeStripColorPicker = New Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker
    Me.ToolStripText = New System.Windows.Forms.ToolStrip
    Me.FontFamilyToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
    Me.FontSizeToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
    Me.FontToolStripColorPicker = New Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
    Me.BoldToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ItalicToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.UnderlineToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
    Me.AlignLeftToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.AlignCenterToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.AlignRightToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.LineSpacingToolStripLabel = New System.Windows.Forms.ToolStripLabel
    Me.LineSpacingToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
    Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
    Me.InsertDBFieldToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
    Me.DummyDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SerialNumberToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.DateFieldToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
    Me.CurvedTextPositionToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.CurvedTextAngleToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripEdit = New System.Windows.Forms.ToolStrip
    Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
    Me.LightScribeToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.PrintSetupToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
    Me.MailToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
    Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
    Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
    Me.ZoomToolStripLabel = New System.Windows.Forms.ToolStripLabel
    Me.ZoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
    Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripDB = New System.Windows.Forms.ToolStrip
    Me.DBSetupToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
    Me.MoveFirstToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.MovePreviousToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.MoveNextToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.MoveLastToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripFormat = New System.Windows.Forms.ToolStrip
    Me.PropertiesToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
    Me.BringToFrontToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.BringForwardToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.SendBackwardToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.SendToBackToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
    Me.GroupToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.UngroupToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
    Me.RotateToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
    Me.SetBackObjectToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.RemoveBackObjectToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripPanel2 = New System.Windows.Forms.ToolStripPanel
    Me.ToolStripAlign = New System.Windows.Forms.ToolStrip
    Me.AlignFormatsLeftToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.CenterHorizontalToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.AlignFormatsRightToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.AlignFormatsTopToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.CenterVerticalToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.AlignFormatsBottomToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
    Me.ShowGridToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.SnapToGridToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripInsert = New System.Windows.Forms.ToolStrip
    Me.ImageToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ScanToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.DynamicImageToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ImageToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
    Me.TextToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.CurvedTextToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.BarcodeToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.SegmentToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.RectangleToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.EllipseStripButton1 = New System.Windows.Forms.ToolStripButton
    Me.PolylineToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.PolygonToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.MaskToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
    Me.RectMaskToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.EllipseMaskToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripPanel3 = New System.Windows.Forms.ToolStripPanel
    Me.ThePrintDocument = New System.Drawing.Printing.PrintDocument
    Me.ThePrintDialog = New System.Windows.Forms.PrintDialog
    Me.TimerDoZoom = New System.Windows.Forms.Timer(Me.components)
    Me.StatusBarPanelPositionLabel = New System.Windows.Forms.StatusBarPanel
    Me.StatusBarPanelPosition = New System.Windows.Forms.StatusBarPanel
    Me.StatusBarPanelPercent = New System.Windows.Forms.StatusBarPanel
    Me.StatusBarPanelDimensionLabel = New System.Windows.Forms.StatusBarPanel
    Me.StatusBarPanelDimension = New System.Windows.Forms.StatusBarPanel
    Me.TimerSendMail = New System.Windows.Forms.Timer(Me.components)
    Me.ToolStripPanel1.SuspendLayout()
    Me.ToolStripDrawing.SuspendLayout()
    Me.ToolStripText.SuspendLayout()
    Me.ToolStripEdit.SuspendLayout()
    Me.ToolStripDB.SuspendLayout()
    Me.ToolStripFormat.SuspendLayout()
    Me.ToolStripPanel2.SuspendLayout()
    Me.ToolStripAlign.SuspendLayout()
    Me.ToolStripInsert.SuspendLayout()
    CType(Me.StatusBarPanelPositionLabel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StatusBarPanelPosition, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StatusBarPanelPercent, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StatusBarPanelDimensionLabel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StatusBarPanelDimension, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'm_statusBar
    '
    resources.ApplyResources(Me.m_statusBar, "m_statusBar")
    Me.m_statusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelPositionLabel, Me.StatusBarPanelPosition, Me.StatusBarPanelDimensionLabel, Me.StatusBarPanelDimension, Me.StatusBarPanelPercent})
    Me.m_statusBar.ShowPanels = True
    '
    'ToolStripPanel1
    '
    Me.ToolStripPanel1.Controls.Add(Me.ToolStripText)
    Me.ToolStripPanel1.Controls.Add(Me.ToolStripEdit)
    Me.ToolStripPanel1.Controls.Add(Me.ToolStripDrawing)
    Me.ToolStripPanel1.Controls.Add(Me.ToolStripDB)
    resources.ApplyResources(Me.ToolStripPanel1, "ToolStripPanel1")
    Me.ToolStripPanel1.Name = "ToolStripPanel1"
    Me.ToolStripPanel1.Orientation = System.Windows.Forms.Orientation.Horizontal
    Me.ToolStripPanel1.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
    '
    'ToolStripDrawing
    '
    resources.ApplyResources(Me.ToolStripDrawing, "ToolStripDrawing")
    Me.ToolStripDrawing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineToolStripColorPicker, Me.LineWidthToolStripButton, Me.ToolStripSeparator15, Me.FillToolStripColorPicker, Me.HSForeStripColorPicker})
    Me.ToolStripDrawing.Name = "ToolStripDrawing"
    '
    'LineToolStripColorPicker
    '
    resources.ApplyResources(Me.LineToolStripColorPicker, "LineToolStripColorPicker")
    Me.LineToolStripColorPicker.ButtonDisplayStyle = Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPickerDisplayType.LineAndTriangle
    Me.LineToolStripColorPicker.Color = System.Drawing.Color.Black
    Me.LineToolStripColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.LineToolStripColorPicker.Name = "LineToolStripColorPicker"
    '
    'LineWidthToolStripButton
    '
    Me.LineWidthToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.LineWidthToolStripButton, "LineWidthToolStripButton")
    Me.LineWidthToolStripButton.Name = "LineWidthToolStripButton"
    Me.LineWidthToolStripButton.Tag = "LineWidth"
    '
    'ToolStripSeparator15
    '
    Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
    resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
    '
    'FillToolStripColorPicker
    '
    resources.ApplyResources(Me.FillToolStripColorPicker, "FillToolStripColorPicker")
    Me.FillToolStripColorPicker.ButtonDisplayStyle = Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPickerDisplayType.LineAndTriangle
    Me.FillToolStripColorPicker.Color = System.Drawing.Color.Transparent
    Me.FillToolStripColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.FillToolStripColorPicker.Name = "FillToolStripColorPicker"
    '
    'HSForeStripColorPicker
    '
    resources.ApplyResources(Me.HSForeStripColorPicker, "HSForeStripColorPicker")
    Me.HSForeStripColorPicker.ButtonDisplayStyle = Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPickerDisplayType.LineAndTriangle
    Me.HSForeStripColorPicker.Color = System.Drawing.Color.Black
    Me.HSForeStripColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.HSForeStripColorPicker.Name = "HSForeStripColorPicker"
    '
    'ToolStripText
    '
    resources.ApplyResources(Me.ToolStripText, "ToolStripText")
    Me.ToolStripText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FontFamilyToolStripComboBox, Me.FontSizeToolStripComboBox, Me.FontToolStripColorPicker, Me.ToolStripSeparator8, Me.BoldToolStripButton, Me.ItalicToolStripButton, Me.UnderlineToolStripButton, Me.ToolStripSeparator7, Me.AlignLeftToolStripButton, Me.AlignCenterToolStripButton, Me.AlignRightToolStripButton, Me.LineSpacingToolStripLabel, Me.LineSpacingToolStripComboBox, Me.ToolStripSeparator11, Me.InsertDBFieldToolStripDropDownButton, Me.SerialNumberToolStripButton, Me.DateFieldToolStripButton, Me.ToolStripSeparator13, Me.CurvedTextPositionToolStripButton, Me.CurvedTextAngleToolStripButton})
    Me.ToolStripText.Name = "ToolStripText"
    '
    'FontFamilyToolStripComboBox
    '
    Me.FontFamilyToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.FontFamilyToolStripComboBox.DropDownWidth = 200
    Me.FontFamilyToolStripComboBox.Name = "FontFamilyToolStripComboBox"
    resources.ApplyResources(Me.FontFamilyToolStripComboBox, "FontFamilyToolStripComboBox")
    '
    'FontSizeToolStripComboBox
    '
    resources.ApplyResources(Me.FontSizeToolStripComboBox, "FontSizeToolStripComboBox")
    Me.FontSizeToolStripComboBox.DropDownWidth = 55
    Me.FontSizeToolStripComboBox.Items.AddRange(New Object() {resources.GetString("FontSizeToolStripComboBox.Items"), resources.GetString("FontSizeToolStripComboBox.Items1"), resources.GetString("FontSizeToolStripComboBox.Items2"), resources.GetString("FontSizeToolStripComboBox.Items3"), resources.GetString("FontSizeToolStripComboBox.Items4"), resources.GetString("FontSizeToolStripComboBox.Items5"), resources.GetString("FontSizeToolStripComboBox.Items6"), resources.GetString("FontSizeToolStripComboBox.Items7"), resources.GetString("FontSizeToolStripComboBox.Items8"), resources.GetString("FontSizeToolStripComboBox.Items9"), resources.GetString("FontSizeToolStripComboBox.Items10"), resources.GetString("FontSizeToolStripComboBox.Items11"), resources.GetString("FontSizeToolStripComboBox.Items12"), resources.GetString("FontSizeToolStripComboBox.Items13"), resources.GetString("FontSizeToolStripComboBox.Items14"), resources.GetString("FontSizeToolStripComboBox.Items15")})
    Me.FontSizeToolStripComboBox.Name = "FontSizeToolStripComboBox"
    '
    'FontToolStripColorPicker
    '
    resources.ApplyResources(Me.FontToolStripColorPicker, "FontToolStripColorPicker")
    Me.FontToolStripColorPicker.ButtonDisplayStyle = Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPickerDisplayType.LineAndTriangle
    Me.FontToolStripColorPicker.Color = System.Drawing.Color.Black
    Me.FontToolStripColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.FontToolStripColorPicker.Name = "FontToolStripColorPicker"
    '
    'ToolStripSeparator8
    '
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
    '
    'BoldToolStripButton
    '
    Me.BoldToolStripButton.CheckOnClick = True
    Me.BoldToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.BoldToolStripButton, "BoldToolStripButton")
    Me.BoldToolStripButton.Name = "BoldToolStripButton"
    Me.BoldToolStripButton.Tag = "Bold"
    '
    'ItalicToolStripButton
    '
    Me.ItalicToolStripButton.CheckOnClick = True
    Me.ItalicToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ItalicToolStripButton, "ItalicToolStripButton")
    Me.ItalicToolStripButton.Name = "ItalicToolStripButton"
    Me.ItalicToolStripButton.Tag = "Italic"
    '
    'UnderlineToolStripButton
    '
    Me.UnderlineToolStripButton.CheckOnClick = True
    Me.UnderlineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.UnderlineToolStripButton, "UnderlineToolStripButton")
    Me.UnderlineToolStripButton.Name = "UnderlineToolStripButton"
    Me.UnderlineToolStripButton.Tag = "Underline"
    '
    'ToolStripSeparator7
    '
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
    '
    'AlignLeftToolStripButton
    '
    Me.AlignLeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignLeftToolStripButton, "AlignLeftToolStripButton")
    Me.AlignLeftToolStripButton.Name = "AlignLeftToolStripButton"
    Me.AlignLeftToolStripButton.Tag = "AlignLeft"
    '
    'AlignCenterToolStripButton
    '
    Me.AlignCenterToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignCenterToolStripButton, "AlignCenterToolStripButton")
    Me.AlignCenterToolStripButton.Name = "AlignCenterToolStripButton"
    Me.AlignCenterToolStripButton.Tag = "AlignCenter"
    '
    'AlignRightToolStripButton
    '
    Me.AlignRightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignRightToolStripButton, "AlignRightToolStripButton")
    Me.AlignRightToolStripButton.Name = "AlignRightToolStripButton"
    Me.AlignRightToolStripButton.Tag = "AlignRight"
    '
    'LineSpacingToolStripLabel
    '
    Me.LineSpacingToolStripLabel.Name = "LineSpacingToolStripLabel"
    resources.ApplyResources(Me.LineSpacingToolStripLabel, "LineSpacingToolStripLabel")
    Me.LineSpacingToolStripLabel.Tag = ""
    '
    'LineSpacingToolStripComboBox
    '
    resources.ApplyResources(Me.LineSpacingToolStripComboBox, "LineSpacingToolStripComboBox")
    Me.LineSpacingToolStripComboBox.DropDownWidth = 55
    Me.LineSpacingToolStripComboBox.Name = "LineSpacingToolStripComboBox"
    Me.LineSpacingToolStripComboBox.Tag = ""
    '
    'ToolStripSeparator11
    '
    Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
    resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
    '
    'InsertDBFieldToolStripDropDownButton
    '
    Me.InsertDBFieldToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.InsertDBFieldToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DummyDBToolStripMenuItem})
    resources.ApplyResources(Me.InsertDBFieldToolStripDropDownButton, "InsertDBFieldToolStripDropDownButton")
    Me.InsertDBFieldToolStripDropDownButton.Name = "InsertDBFieldToolStripDropDownButton"
    '
    'DummyDBToolStripMenuItem
    '
    Me.DummyDBToolStripMenuItem.Name = "DummyDBToolStripMenuItem"
    resources.ApplyResources(Me.DummyDBToolStripMenuItem, "DummyDBToolStripMenuItem")
    '
    'SerialNumberToolStripButton
    '
    Me.SerialNumberToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SerialNumberToolStripButton, "SerialNumberToolStripButton")
    Me.SerialNumberToolStripButton.Name = "SerialNumberToolStripButton"
    Me.SerialNumberToolStripButton.Tag = "SerialNumber"
    '
    'DateFieldToolStripButton
    '
    Me.DateFieldToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.DateFieldToolStripButton, "DateFieldToolStripButton")
    Me.DateFieldToolStripButton.Name = "DateFieldToolStripButton"
    Me.DateFieldToolStripButton.Tag = "DateField"
    '
    'ToolStripSeparator13
    '
    Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
    resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
    '
    'CurvedTextPositionToolStripButton
    '
    Me.CurvedTextPositionToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CurvedTextPositionToolStripButton, "CurvedTextPositionToolStripButton")
    Me.CurvedTextPositionToolStripButton.Name = "CurvedTextPositionToolStripButton"
    Me.CurvedTextPositionToolStripButton.Tag = "CurvedTextPosition"
    '
    'CurvedTextAngleToolStripButton
    '
    Me.CurvedTextAngleToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CurvedTextAngleToolStripButton, "CurvedTextAngleToolStripButton")
    Me.CurvedTextAngleToolStripButton.Name = "CurvedTextAngleToolStripButton"
    Me.CurvedTextAngleToolStripButton.Tag = "CurvedTextAngle"
    '
    'ToolStripEdit
    '
    resources.ApplyResources(Me.ToolStripEdit, "ToolStripEdit")
    Me.ToolStripEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator3, Me.PrintToolStripButton, Me.LightScribeToolStripButton, Me.PrintPreviewToolStripButton, Me.PrintSetupToolStripButton, Me.ToolStripSeparator16, Me.MailToolStripButton, Me.toolStripSeparator, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator1, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolStripSeparator2, Me.ZoomToolStripLabel, Me.ZoomToolStripComboBox, Me.ToolStripSeparator4, Me.HelpToolStripButton})
    Me.ToolStripEdit.Name = "ToolStripEdit"
    '
    'NewToolStripButton
    '
    Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
    Me.NewToolStripButton.Name = "NewToolStripButton"
    Me.NewToolStripButton.Tag = "New"
    '
    'OpenToolStripButton
    '
    Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
    Me.OpenToolStripButton.Name = "OpenToolStripButton"
    Me.OpenToolStripButton.Tag = "Open"
    '
    'SaveToolStripButton
    '
    Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
    Me.SaveToolStripButton.Name = "SaveToolStripButton"
    Me.SaveToolStripButton.Tag = "Save"
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
    '
    'LightScribeToolStripButton
    '
    Me.LightScribeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.LightScribeToolStripButton, "LightScribeToolStripButton")
    Me.LightScribeToolStripButton.Name = "LightScribeToolStripButton"
    '
    'PrintToolStripButton
    '
    Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
    Me.PrintToolStripButton.Name = "PrintToolStripButton"
    Me.PrintToolStripButton.Tag = "Print"
    '
    'PrintPreviewToolStripButton
    '
    Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PrintPreviewToolStripButton, "PrintPreviewToolStripButton")
    Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
    Me.PrintPreviewToolStripButton.Tag = "Preview"
    '
    'PrintSetupToolStripButton
    '
    Me.PrintSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PrintSetupToolStripButton, "PrintSetupToolStripButton")
    Me.PrintSetupToolStripButton.Name = "PrintSetupToolStripButton"
    '
    'ToolStripSeparator16
    '
    Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
    resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
    '
    'MailToolStripButton
    '
    Me.MailToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.MailToolStripButton, "MailToolStripButton")
    Me.MailToolStripButton.Name = "MailToolStripButton"
    '
    'toolStripSeparator
    '
    Me.toolStripSeparator.Name = "toolStripSeparator"
    resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
    '
    'CutToolStripButton
    '
    Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
    Me.CutToolStripButton.Name = "CutToolStripButton"
    Me.CutToolStripButton.Tag = "Cut"
    '
    'CopyToolStripButton
    '
    Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
    Me.CopyToolStripButton.Name = "CopyToolStripButton"
    Me.CopyToolStripButton.Tag = "Copy"
    '
    'PasteToolStripButton
    '
    Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
    Me.PasteToolStripButton.Name = "PasteToolStripButton"
    Me.PasteToolStripButton.Tag = "Paste"
    '
    'toolStripSeparator1
    '
    Me.toolStripSeparator1.Name = "toolStripSeparator1"
    resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
    '
    'UndoToolStripButton
    '
    Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.UndoToolStripButton, "UndoToolStripButton")
    Me.UndoToolStripButton.Name = "UndoToolStripButton"
    Me.UndoToolStripButton.Tag = "Undo"
    '
    'RedoToolStripButton
    '
    Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.RedoToolStripButton, "RedoToolStripButton")
    Me.RedoToolStripButton.Name = "RedoToolStripButton"
    Me.RedoToolStripButton.Tag = "Redo"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
    '
    'ZoomToolStripLabel
    '
    Me.ZoomToolStripLabel.Name = "ZoomToolStripLabel"
    resources.ApplyResources(Me.ZoomToolStripLabel, "ZoomToolStripLabel")
    '
    'ZoomToolStripComboBox
    '
    resources.ApplyResources(Me.ZoomToolStripComboBox, "ZoomToolStripComboBox")
    Me.ZoomToolStripComboBox.DropDownWidth = 55
    Me.ZoomToolStripComboBox.Items.AddRange(New Object() {resources.GetString("ZoomToolStripComboBox.Items"), resources.GetString("ZoomToolStripComboBox.Items1"), resources.GetString("ZoomToolStripComboBox.Items2"), resources.GetString("ZoomToolStripComboBox.Items3"), resources.GetString("ZoomToolStripComboBox.Items4"), resources.GetString("ZoomToolStripComboBox.Items5"), resources.GetString("ZoomToolStripComboBox.Items6"), resources.GetString("ZoomToolStripComboBox.Items7"), resources.GetString("ZoomToolStripComboBox.Items8")})
    Me.ZoomToolStripComboBox.Name = "ZoomToolStripComboBox"
    '
    'ToolStripSeparator4
    '
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
    '
    'HelpToolStripButton
    '
    Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.HelpToolStripButton, "HelpToolStripButton")
    Me.HelpToolStripButton.Name = "HelpToolStripButton"
    Me.HelpToolStripButton.Tag = "Help"
    '
    'ToolStripDB
    '
    resources.ApplyResources(Me.ToolStripDB, "ToolStripDB")
    Me.ToolStripDB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBSetupToolStripButton, Me.ToolStripSeparator14, Me.MoveFirstToolStripButton, Me.MovePreviousToolStripButton, Me.MoveNextToolStripButton, Me.MoveLastToolStripButton})
    Me.ToolStripDB.Name = "ToolStripDB"
    '
    'DBSetupToolStripButton
    '
    Me.DBSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.DBSetupToolStripButton, "DBSetupToolStripButton")
    Me.DBSetupToolStripButton.Name = "DBSetupToolStripButton"
    Me.DBSetupToolStripButton.Tag = "DBSetup"
    '
    'ToolStripSeparator14
    '
    Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
    resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
    '
    'MoveFirstToolStripButton
    '
    Me.MoveFirstToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.MoveFirstToolStripButton, "MoveFirstToolStripButton")
    Me.MoveFirstToolStripButton.Name = "MoveFirstToolStripButton"
    Me.MoveFirstToolStripButton.Tag = "MoveFirst"
    '
    'MovePreviousToolStripButton
    '
    Me.MovePreviousToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.MovePreviousToolStripButton, "MovePreviousToolStripButton")
    Me.MovePreviousToolStripButton.Name = "MovePreviousToolStripButton"
    Me.MovePreviousToolStripButton.Tag = "MovePrevious"
    '
    'MoveNextToolStripButton
    '
    Me.MoveNextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.MoveNextToolStripButton, "MoveNextToolStripButton")
    Me.MoveNextToolStripButton.Name = "MoveNextToolStripButton"
    Me.MoveNextToolStripButton.Tag = "MoveNext"
    '
    'MoveLastToolStripButton
    '
    Me.MoveLastToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.MoveLastToolStripButton, "MoveLastToolStripButton")
    Me.MoveLastToolStripButton.Name = "MoveLastToolStripButton"
    Me.MoveLastToolStripButton.Tag = "MoveLast"
    '
    'ToolStripFormat
    '
    resources.ApplyResources(Me.ToolStripFormat, "ToolStripFormat")
    Me.ToolStripFormat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropertiesToolStripButton, Me.ToolStripSeparator9, Me.BringToFrontToolStripButton, Me.BringForwardToolStripButton, Me.SendBackwardToolStripButton, Me.SendToBackToolStripButton, Me.ToolStripSeparator5, Me.GroupToolStripButton, Me.UngroupToolStripButton, Me.ToolStripSeparator6, Me.RotateToolStripButton, Me.ToolStripSeparator10, Me.SetBackObjectToolStripButton, Me.RemoveBackObjectToolStripButton})
    Me.ToolStripFormat.Name = "ToolStripFormat"
    '
    'PropertiesToolStripButton
    '
    Me.PropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PropertiesToolStripButton, "PropertiesToolStripButton")
    Me.PropertiesToolStripButton.Name = "PropertiesToolStripButton"
    Me.PropertiesToolStripButton.Tag = "Properties"
    '
    'ToolStripSeparator9
    '
    Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
    resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
    '
    'BringToFrontToolStripButton
    '
    Me.BringToFrontToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.BringToFrontToolStripButton, "BringToFrontToolStripButton")
    Me.BringToFrontToolStripButton.Name = "BringToFrontToolStripButton"
    Me.BringToFrontToolStripButton.Tag = "BringToFront"
    '
    'BringForwardToolStripButton
    '
    Me.BringForwardToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.BringForwardToolStripButton, "BringForwardToolStripButton")
    Me.BringForwardToolStripButton.Name = "BringForwardToolStripButton"
    Me.BringForwardToolStripButton.Tag = "BringForward"
    '
    'SendBackwardToolStripButton
    '
    Me.SendBackwardToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SendBackwardToolStripButton, "SendBackwardToolStripButton")
    Me.SendBackwardToolStripButton.Name = "SendBackwardToolStripButton"
    Me.SendBackwardToolStripButton.Tag = "SendBackward"
    '
    'SendToBackToolStripButton
    '
    Me.SendToBackToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SendToBackToolStripButton, "SendToBackToolStripButton")
    Me.SendToBackToolStripButton.Name = "SendToBackToolStripButton"
    Me.SendToBackToolStripButton.Tag = "SendToBack"
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
    '
    'GroupToolStripButton
    '
    Me.GroupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.GroupToolStripButton, "GroupToolStripButton")
    Me.GroupToolStripButton.Name = "GroupToolStripButton"
    Me.GroupToolStripButton.Tag = "Group"
    '
    'UngroupToolStripButton
    '
    Me.UngroupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.UngroupToolStripButton, "UngroupToolStripButton")
    Me.UngroupToolStripButton.Name = "UngroupToolStripButton"
    Me.UngroupToolStripButton.Tag = "Ungroup"
    '
    'ToolStripSeparator6
    '
    Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
    resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
    '
    'RotateToolStripButton
    '
    Me.RotateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.RotateToolStripButton, "RotateToolStripButton")
    Me.RotateToolStripButton.Name = "RotateToolStripButton"
    Me.RotateToolStripButton.Tag = "Rotate"
    '
    'ToolStripSeparator10
    '
    Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
    resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
    '
    'SetBackObjectToolStripButton
    '
    Me.SetBackObjectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SetBackObjectToolStripButton, "SetBackObjectToolStripButton")
    Me.SetBackObjectToolStripButton.Name = "SetBackObjectToolStripButton"
    Me.SetBackObjectToolStripButton.Tag = "SetBackObject"
    '
    'RemoveBackObjectToolStripButton
    '
    Me.RemoveBackObjectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.RemoveBackObjectToolStripButton, "RemoveBackObjectToolStripButton")
    Me.RemoveBackObjectToolStripButton.Name = "RemoveBackObjectToolStripButton"
    Me.RemoveBackObjectToolStripButton.Tag = "RemoveBackObject"
    '
    'ToolStripPanel2
    '
    Me.ToolStripPanel2.Controls.Add(Me.ToolStripFormat)
    Me.ToolStripPanel2.Controls.Add(Me.ToolStripInsert)
    Me.ToolStripPanel2.Controls.Add(Me.ToolStripAlign)
    resources.ApplyResources(Me.ToolStripPanel2, "ToolStripPanel2")
    Me.ToolStripPanel2.Name = "ToolStripPanel2"
    Me.ToolStripPanel2.Orientation = System.Windows.Forms.Orientation.Vertical
    Me.ToolStripPanel2.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
    '
    'ToolStripAlign
    '
    resources.ApplyResources(Me.ToolStripAlign, "ToolStripAlign")
    Me.ToolStripAlign.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlignFormatsLeftToolStripButton, Me.CenterHorizontalToolStripButton, Me.AlignFormatsRightToolStripButton, Me.AlignFormatsTopToolStripButton, Me.CenterVerticalToolStripButton, Me.AlignFormatsBottomToolStripButton, Me.ToolStripSeparator12, Me.ShowGridToolStripButton, Me.SnapToGridToolStripButton})
    Me.ToolStripAlign.Name = "ToolStripAlign"
    '
    'AlignFormatsLeftToolStripButton
    '
    Me.AlignFormatsLeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignFormatsLeftToolStripButton, "AlignFormatsLeftToolStripButton")
    Me.AlignFormatsLeftToolStripButton.Name = "AlignFormatsLeftToolStripButton"
    Me.AlignFormatsLeftToolStripButton.Tag = "AlignFormatsLeft"
    '
    'CenterHorizontalToolStripButton
    '
    Me.CenterHorizontalToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CenterHorizontalToolStripButton, "CenterHorizontalToolStripButton")
    Me.CenterHorizontalToolStripButton.Name = "CenterHorizontalToolStripButton"
    Me.CenterHorizontalToolStripButton.Tag = "CenterHorizontal"
    '
    'AlignFormatsRightToolStripButton
    '
    Me.AlignFormatsRightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignFormatsRightToolStripButton, "AlignFormatsRightToolStripButton")
    Me.AlignFormatsRightToolStripButton.Name = "AlignFormatsRightToolStripButton"
    Me.AlignFormatsRightToolStripButton.Tag = "AlignFormatsRight"
    '
    'AlignFormatsTopToolStripButton
    '
    Me.AlignFormatsTopToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignFormatsTopToolStripButton, "AlignFormatsTopToolStripButton")
    Me.AlignFormatsTopToolStripButton.Name = "AlignFormatsTopToolStripButton"
    Me.AlignFormatsTopToolStripButton.Tag = "AlignFormatsTop"
    '
    'CenterVerticalToolStripButton
    '
    Me.CenterVerticalToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CenterVerticalToolStripButton, "CenterVerticalToolStripButton")
    Me.CenterVerticalToolStripButton.Name = "CenterVerticalToolStripButton"
    Me.CenterVerticalToolStripButton.Tag = "CenterVertical"
    '
    'AlignFormatsBottomToolStripButton
    '
    Me.AlignFormatsBottomToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.AlignFormatsBottomToolStripButton, "AlignFormatsBottomToolStripButton")
    Me.AlignFormatsBottomToolStripButton.Name = "AlignFormatsBottomToolStripButton"
    Me.AlignFormatsBottomToolStripButton.Tag = "AlignFormatsBottom"
    '
    'ToolStripSeparator12
    '
    Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
    resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
    '
    'ShowGridToolStripButton
    '
    Me.ShowGridToolStripButton.CheckOnClick = True
    Me.ShowGridToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ShowGridToolStripButton, "ShowGridToolStripButton")
    Me.ShowGridToolStripButton.Name = "ShowGridToolStripButton"
    Me.ShowGridToolStripButton.Tag = "ShowGrid"
    '
    'SnapToGridToolStripButton
    '
    Me.SnapToGridToolStripButton.CheckOnClick = True
    Me.SnapToGridToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SnapToGridToolStripButton, "SnapToGridToolStripButton")
    Me.SnapToGridToolStripButton.Name = "SnapToGridToolStripButton"
    Me.SnapToGridToolStripButton.Tag = "SnapToGrid"
    '
    'ToolStripInsert
    '
    resources.ApplyResources(Me.ToolStripInsert, "ToolStripInsert")
    Me.ToolStripInsert.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImageToolStripButton, Me.ScanToolStripButton, Me.DynamicImageToolStripButton, Me.ImageToolStripSeparator, Me.TextToolStripButton, Me.CurvedTextToolStripButton, Me.BarcodeToolStripButton, Me.SegmentToolStripButton, Me.RectangleToolStripButton, Me.EllipseStripButton1, Me.PolylineToolStripButton, Me.PolygonToolStripButton, Me.MaskToolStripSeparator, Me.RectMaskToolStripButton, Me.EllipseMaskToolStripButton})
    Me.ToolStripInsert.Name = "ToolStripInsert"
    '
    'ImageToolStripButton
    '
    Me.ImageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ImageToolStripButton, "ImageToolStripButton")
    Me.ImageToolStripButton.Name = "ImageToolStripButton"
    Me.ImageToolStripButton.Tag = "Image"
    '
    'ScanToolStripButton
    '
    Me.ScanToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ScanToolStripButton, "ScanToolStripButton")
    Me.ScanToolStripButton.Name = "ScanToolStripButton"
    Me.ScanToolStripButton.Tag = "Scan"
    '
    'DynamicImageToolStripButton
    '
    Me.DynamicImageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.DynamicImageToolStripButton, "DynamicImageToolStripButton")
    Me.DynamicImageToolStripButton.Name = "DynamicImageToolStripButton"
    Me.DynamicImageToolStripButton.Tag = "DynamicImage"
    '
    'ImageToolStripSeparator
    '
    Me.ImageToolStripSeparator.Name = "ImageToolStripSeparator"
    resources.ApplyResources(Me.ImageToolStripSeparator, "ImageToolStripSeparator")
    '
    'TextToolStripButton
    '
    Me.TextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.TextToolStripButton, "TextToolStripButton")
    Me.TextToolStripButton.Name = "TextToolStripButton"
    Me.TextToolStripButton.Tag = "Text"
    '
    'CurvedTextToolStripButton
    '
    Me.CurvedTextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.CurvedTextToolStripButton, "CurvedTextToolStripButton")
    Me.CurvedTextToolStripButton.Name = "CurvedTextToolStripButton"
    Me.CurvedTextToolStripButton.Tag = "CurvedText"
    '
    'BarcodeToolStripButton
    '
    Me.BarcodeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.BarcodeToolStripButton, "BarcodeToolStripButton")
    Me.BarcodeToolStripButton.Name = "BarcodeToolStripButton"
    Me.BarcodeToolStripButton.Tag = "Barcode"
    '
    'SegmentToolStripButton
    '
    Me.SegmentToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.SegmentToolStripButton, "SegmentToolStripButton")
    Me.SegmentToolStripButton.Name = "SegmentToolStripButton"
    Me.SegmentToolStripButton.Tag = "Segment"
    '
    'RectangleToolStripButton
    '
    Me.RectangleToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.RectangleToolStripButton, "RectangleToolStripButton")
    Me.RectangleToolStripButton.Name = "RectangleToolStripButton"
    Me.RectangleToolStripButton.Tag = "Rectangle"
    '
    'EllipseStripButton1
    '
    Me.EllipseStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.EllipseStripButton1, "EllipseStripButton1")
    Me.EllipseStripButton1.Name = "EllipseStripButton1"
    Me.EllipseStripButton1.Tag = "Ellipse"
    '
    'PolylineToolStripButton
    '
    Me.PolylineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PolylineToolStripButton, "PolylineToolStripButton")
    Me.PolylineToolStripButton.Name = "PolylineToolStripButton"
    Me.PolylineToolStripButton.Tag = "Polyline"
    '
    'PolygonToolStripButton
    '
    Me.PolygonToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PolygonToolStripButton, "PolygonToolStripButton")
    Me.PolygonToolStripButton.Name = "PolygonToolStripButton"
    Me.PolygonToolStripButton.Tag = "Polygon"
    '
    'MaskToolStripSeparator
    '
    Me.MaskToolStripSeparator.Name = "MaskToolStripSeparator"
    resources.ApplyResources(Me.MaskToolStripSeparator, "MaskToolStripSeparator")
    '
    'RectMaskToolStripButton
    '
    Me.RectMaskToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.RectMaskToolStripButton, "RectMaskToolStripButton")
    Me.RectMaskToolStripButton.Name = "RectMaskToolStripButton"
    Me.RectMaskToolStripButton.Tag = "RectMask"
    '
    'EllipseMaskToolStripButton
    '
    Me.EllipseMaskToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.EllipseMaskToolStripButton, "EllipseMaskToolStripButton")
    Me.EllipseMaskToolStripButton.Name = "EllipseMaskToolStripButton"
    Me.EllipseMaskToolStripButton.Tag = "EllipseMask"
    '
    'ToolStripPanel3
    '
    resources.ApplyResources(Me.ToolStripPanel3, "ToolStripPanel3")
    Me.ToolStripPanel3.Name = "ToolStripPanel3"
    Me.ToolStripPanel3.Orientation = System.Windows.Forms.Orientation.Vertical
    Me.ToolStripPanel3.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
    '
    'ThePrintDialog
    '
    Me.ThePrintDialog.Document = Me.ThePrintDocument
    Me.ThePrintDialog.UseEXDialog = True
    '
    'TimerDoZoom
    '
    Me.TimerDoZoom.Interval = 10
    '
    'StatusBarPanelPositionLabel
    '
    Me.StatusBarPanelPositionLabel.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
    resources.ApplyResources(Me.StatusBarPanelPositionLabel, "StatusBarPanelPositionLabel")
    '
    'StatusBarPanelPosition
    '
    resources.ApplyResources(Me.StatusBarPanelPosition, "StatusBarPanelPosition")
    '
    'StatusBarPanelPercent
    '
    resources.ApplyResources(Me.StatusBarPanelPercent, "StatusBarPanelPercent")
    '
    'StatusBarPanelDimensionLabel
    '
    Me.StatusBarPanelDimensionLabel.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
    resources.ApplyResources(Me.StatusBarPanelDimensionLabel, "StatusBarPanelDimensionLabel")
    '
    'StatusBarPanelDimension
    '
    resources.ApplyResources(Me.StatusBarPanelDimension, "StatusBarPanelDimension")
    '
    'FormMain
    '
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.ToolStripPanel3)
    Me.Controls.Add(Me.ToolStripPanel2)
    Me.Controls.Add(Me.ToolStripPanel1)
    Me.Name = "FormMain"
    Me.Controls.SetChildIndex(Me.ToolStripPanel1, 0)
    Me.Controls.SetChildIndex(Me.ToolStripPanel2, 0)
    Me.Controls.SetChildIndex(Me.ToolStripPanel3, 0)
    Me.Controls.SetChildIndex(Me.m_statusBar, 0)
    Me.ToolStripPanel1.ResumeLayout(False)
    Me.ToolStripPanel1.PerformLayout()
    Me.ToolStripDrawing.ResumeLayout(False)
    Me.ToolStripDrawing.PerformLayout()
    Me.ToolStripText.ResumeLayout(False)
    Me.ToolStripText.PerformLayout()
    Me.ToolStripEdit.ResumeLayout(False)
    Me.ToolStripEdit.PerformLayout()
    Me.ToolStripDB.ResumeLayout(False)
    Me.ToolStripDB.PerformLayout()
    Me.ToolStripFormat.ResumeLayout(False)
    Me.ToolStripFormat.PerformLayout()
    Me.ToolStripPanel2.ResumeLayout(False)
    Me.ToolStripPanel2.PerformLayout()
    Me.ToolStripAlign.ResumeLayout(False)
    Me.ToolStripAlign.PerformLayout()
    Me.ToolStripInsert.ResumeLayout(False)
    Me.ToolStripInsert.PerformLayout()
    CType(Me.StatusBarPanelPositionLabel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StatusBarPanelPosition, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StatusBarPanelPercent, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StatusBarPanelDimensionLabel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StatusBarPanelDimension, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub


End Class
