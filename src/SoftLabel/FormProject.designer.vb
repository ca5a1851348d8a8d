<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProject
    Inherits Syrivik.Windows.Forms.MdiViewForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProject))
        Me.TheBindingNavigator = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.MenuChild = New System.Windows.Forms.MenuStrip()
        Me.EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparatorResize = New System.Windows.Forms.ToolStripSeparator()
        Me.ResizeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BringToFrontMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BringForwardMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendBackwardMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToBackMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.NuovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignFormatsLeftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignFormatsRightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignFormatsTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignFormatsBottomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrigliaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapToGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumerazioneSerialeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialNumberPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UngroupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetBackObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveBackObjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InserisciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImmagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImmagineDaScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImmagineDinamicaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.CasellaDiTestoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestoCircolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RettangoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CerchioEllisseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoligonaleApertaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoligonoChiusoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MascheraRettangolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MascheraCircolareellitticaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveFirstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePreviousToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveLastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TheGraphicsEditor = New Syrivik.Windows.Forms.AGE.DordeRa()
        Me.TheContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.TheBindingNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TheBindingNavigator.SuspendLayout()
        Me.MenuChild.SuspendLayout()
        Me.TheContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TheBindingNavigator
        '
        Me.TheBindingNavigator.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.TheBindingNavigator.CountItem = Nothing
        Me.TheBindingNavigator.DeleteItem = Nothing
        Me.TheBindingNavigator.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TheBindingNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        resources.ApplyResources(Me.TheBindingNavigator, "TheBindingNavigator")
        Me.TheBindingNavigator.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.TheBindingNavigator.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.TheBindingNavigator.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.TheBindingNavigator.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.TheBindingNavigator.Name = "TheBindingNavigator"
        Me.TheBindingNavigator.PositionItem = Nothing
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorAddNewItem, "BindingNavigatorAddNewItem")
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorMoveFirstItem, "BindingNavigatorMoveFirstItem")
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorMovePreviousItem, "BindingNavigatorMovePreviousItem")
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        resources.ApplyResources(Me.BindingNavigatorSeparator, "BindingNavigatorSeparator")
        '
        'BindingNavigatorPositionItem
        '
        resources.ApplyResources(Me.BindingNavigatorPositionItem, "BindingNavigatorPositionItem")
        Me.BindingNavigatorPositionItem.BackColor = System.Drawing.SystemColors.Window
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.BindingNavigatorPositionItem.ReadOnly = True
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        resources.ApplyResources(Me.BindingNavigatorSeparator1, "BindingNavigatorSeparator1")
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorMoveNextItem, "BindingNavigatorMoveNextItem")
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorMoveLastItem, "BindingNavigatorMoveLastItem")
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        resources.ApplyResources(Me.BindingNavigatorSeparator2, "BindingNavigatorSeparator2")
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.BindingNavigatorDeleteItem, "BindingNavigatorDeleteItem")
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        '
        'MenuChild
        '
        resources.ApplyResources(Me.MenuChild, "MenuChild")
        Me.MenuChild.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenuItem, Me.FormatMenuItem, Me.InserisciToolStripMenuItem, Me.DatabaseToolStripMenuItem})
        Me.MenuChild.Name = "MenuChild"
        '
        'EditMenuItem
        '
        Me.EditMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoMenuItem, Me.RedoMenuItem, Me.ToolStripSeparator1, Me.CutMenuItem, Me.CopyMenuItem, Me.PasteMenuItem, Me.ToolStripSeparator7, Me.DeleteToolStripMenuItem, Me.SelectAllToolStripMenuItem, Me.MenuSeparatorResize, Me.ResizeMenuItem})
        Me.EditMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.EditMenuItem.MergeIndex = 1
        Me.EditMenuItem.Name = "EditMenuItem"
        resources.ApplyResources(Me.EditMenuItem, "EditMenuItem")
        '
        'UndoMenuItem
        '
        resources.ApplyResources(Me.UndoMenuItem, "UndoMenuItem")
        Me.UndoMenuItem.Name = "UndoMenuItem"
        Me.UndoMenuItem.Tag = "Undo"
        '
        'RedoMenuItem
        '
        resources.ApplyResources(Me.RedoMenuItem, "RedoMenuItem")
        Me.RedoMenuItem.Name = "RedoMenuItem"
        Me.RedoMenuItem.Tag = "Redo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'CutMenuItem
        '
        resources.ApplyResources(Me.CutMenuItem, "CutMenuItem")
        Me.CutMenuItem.Name = "CutMenuItem"
        Me.CutMenuItem.Tag = "Cut"
        '
        'CopyMenuItem
        '
        resources.ApplyResources(Me.CopyMenuItem, "CopyMenuItem")
        Me.CopyMenuItem.Name = "CopyMenuItem"
        Me.CopyMenuItem.Tag = "Copy"
        '
        'PasteMenuItem
        '
        resources.ApplyResources(Me.PasteMenuItem, "PasteMenuItem")
        Me.PasteMenuItem.Name = "PasteMenuItem"
        Me.PasteMenuItem.Tag = "Paste"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Tag = "Delete"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        Me.SelectAllToolStripMenuItem.Tag = "SelectAll"
        '
        'MenuSeparatorResize
        '
        Me.MenuSeparatorResize.Name = "MenuSeparatorResize"
        resources.ApplyResources(Me.MenuSeparatorResize, "MenuSeparatorResize")
        '
        'ResizeMenuItem
        '
        Me.ResizeMenuItem.Name = "ResizeMenuItem"
        resources.ApplyResources(Me.ResizeMenuItem, "ResizeMenuItem")
        Me.ResizeMenuItem.Tag = "Resize"
        '
        'FormatMenuItem
        '
        Me.FormatMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BringToFrontMenuItem, Me.BringForwardMenuItem, Me.SendBackwardMenuItem, Me.SendToBackMenuItem, Me.ToolStripSeparator6, Me.NuovoToolStripMenuItem, Me.GrigliaToolStripMenuItem, Me.NumerazioneSerialeToolStripMenuItem, Me.ToolStripSeparator3, Me.GroupMenuItem, Me.UngroupMenuItem, Me.ToolStripSeparator2, Me.RotateToolStripMenuItem, Me.ToolStripSeparator4, Me.SetBackObjectToolStripMenuItem, Me.RemoveBackObjectToolStripMenuItem, Me.ToolStripSeparator5, Me.PropertiesToolStripMenuItem})
        Me.FormatMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FormatMenuItem.MergeIndex = 2
        Me.FormatMenuItem.Name = "FormatMenuItem"
        resources.ApplyResources(Me.FormatMenuItem, "FormatMenuItem")
        '
        'BringToFrontMenuItem
        '
        resources.ApplyResources(Me.BringToFrontMenuItem, "BringToFrontMenuItem")
        Me.BringToFrontMenuItem.Name = "BringToFrontMenuItem"
        Me.BringToFrontMenuItem.Tag = "BringToFront"
        '
        'BringForwardMenuItem
        '
        resources.ApplyResources(Me.BringForwardMenuItem, "BringForwardMenuItem")
        Me.BringForwardMenuItem.Name = "BringForwardMenuItem"
        Me.BringForwardMenuItem.Tag = "BringForward"
        '
        'SendBackwardMenuItem
        '
        resources.ApplyResources(Me.SendBackwardMenuItem, "SendBackwardMenuItem")
        Me.SendBackwardMenuItem.Name = "SendBackwardMenuItem"
        Me.SendBackwardMenuItem.Tag = "SendBackward"
        '
        'SendToBackMenuItem
        '
        resources.ApplyResources(Me.SendToBackMenuItem, "SendToBackMenuItem")
        Me.SendToBackMenuItem.Name = "SendToBackMenuItem"
        Me.SendToBackMenuItem.Tag = "SendToBack"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'NuovoToolStripMenuItem
        '
        Me.NuovoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlignFormatsLeftToolStripMenuItem, Me.CenterHorizontalToolStripMenuItem, Me.AlignFormatsRightToolStripMenuItem, Me.AlignFormatsTopToolStripMenuItem, Me.CenterVerticalToolStripMenuItem, Me.AlignFormatsBottomToolStripMenuItem})
        Me.NuovoToolStripMenuItem.Name = "NuovoToolStripMenuItem"
        resources.ApplyResources(Me.NuovoToolStripMenuItem, "NuovoToolStripMenuItem")
        '
        'AlignFormatsLeftToolStripMenuItem
        '
        resources.ApplyResources(Me.AlignFormatsLeftToolStripMenuItem, "AlignFormatsLeftToolStripMenuItem")
        Me.AlignFormatsLeftToolStripMenuItem.Name = "AlignFormatsLeftToolStripMenuItem"
        Me.AlignFormatsLeftToolStripMenuItem.Tag = "AlignFormatsLeft"
        '
        'CenterHorizontalToolStripMenuItem
        '
        resources.ApplyResources(Me.CenterHorizontalToolStripMenuItem, "CenterHorizontalToolStripMenuItem")
        Me.CenterHorizontalToolStripMenuItem.Name = "CenterHorizontalToolStripMenuItem"
        Me.CenterHorizontalToolStripMenuItem.Tag = "CenterHorizontal"
        '
        'AlignFormatsRightToolStripMenuItem
        '
        resources.ApplyResources(Me.AlignFormatsRightToolStripMenuItem, "AlignFormatsRightToolStripMenuItem")
        Me.AlignFormatsRightToolStripMenuItem.Name = "AlignFormatsRightToolStripMenuItem"
        Me.AlignFormatsRightToolStripMenuItem.Tag = "AlignFormatsRight"
        '
        'AlignFormatsTopToolStripMenuItem
        '
        resources.ApplyResources(Me.AlignFormatsTopToolStripMenuItem, "AlignFormatsTopToolStripMenuItem")
        Me.AlignFormatsTopToolStripMenuItem.Name = "AlignFormatsTopToolStripMenuItem"
        Me.AlignFormatsTopToolStripMenuItem.Tag = "AlignFormatsTop"
        '
        'CenterVerticalToolStripMenuItem
        '
        resources.ApplyResources(Me.CenterVerticalToolStripMenuItem, "CenterVerticalToolStripMenuItem")
        Me.CenterVerticalToolStripMenuItem.Name = "CenterVerticalToolStripMenuItem"
        Me.CenterVerticalToolStripMenuItem.Tag = "CenterVertical"
        '
        'AlignFormatsBottomToolStripMenuItem
        '
        resources.ApplyResources(Me.AlignFormatsBottomToolStripMenuItem, "AlignFormatsBottomToolStripMenuItem")
        Me.AlignFormatsBottomToolStripMenuItem.Name = "AlignFormatsBottomToolStripMenuItem"
        Me.AlignFormatsBottomToolStripMenuItem.Tag = "AlignFormatsBottom"
        '
        'GrigliaToolStripMenuItem
        '
        Me.GrigliaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowGridToolStripMenuItem, Me.SnapToGridToolStripMenuItem, Me.GridPropertiesToolStripMenuItem})
        Me.GrigliaToolStripMenuItem.Name = "GrigliaToolStripMenuItem"
        resources.ApplyResources(Me.GrigliaToolStripMenuItem, "GrigliaToolStripMenuItem")
        '
        'ShowGridToolStripMenuItem
        '
        Me.ShowGridToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.ShowGridToolStripMenuItem, "ShowGridToolStripMenuItem")
        Me.ShowGridToolStripMenuItem.Name = "ShowGridToolStripMenuItem"
        Me.ShowGridToolStripMenuItem.Tag = "ShowGrid"
        '
        'SnapToGridToolStripMenuItem
        '
        Me.SnapToGridToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.SnapToGridToolStripMenuItem, "SnapToGridToolStripMenuItem")
        Me.SnapToGridToolStripMenuItem.Name = "SnapToGridToolStripMenuItem"
        Me.SnapToGridToolStripMenuItem.Tag = "SnapToGrid"
        '
        'GridPropertiesToolStripMenuItem
        '
        Me.GridPropertiesToolStripMenuItem.Name = "GridPropertiesToolStripMenuItem"
        resources.ApplyResources(Me.GridPropertiesToolStripMenuItem, "GridPropertiesToolStripMenuItem")
        Me.GridPropertiesToolStripMenuItem.Tag = "GridProperties"
        '
        'NumerazioneSerialeToolStripMenuItem
        '
        Me.NumerazioneSerialeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SerialNumberPropertiesToolStripMenuItem})
        resources.ApplyResources(Me.NumerazioneSerialeToolStripMenuItem, "NumerazioneSerialeToolStripMenuItem")
        Me.NumerazioneSerialeToolStripMenuItem.Name = "NumerazioneSerialeToolStripMenuItem"
        '
        'SerialNumberPropertiesToolStripMenuItem
        '
        resources.ApplyResources(Me.SerialNumberPropertiesToolStripMenuItem, "SerialNumberPropertiesToolStripMenuItem")
        Me.SerialNumberPropertiesToolStripMenuItem.Name = "SerialNumberPropertiesToolStripMenuItem"
        Me.SerialNumberPropertiesToolStripMenuItem.Tag = "SerialNumberProperties"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'GroupMenuItem
        '
        resources.ApplyResources(Me.GroupMenuItem, "GroupMenuItem")
        Me.GroupMenuItem.Name = "GroupMenuItem"
        Me.GroupMenuItem.Tag = "Group"
        '
        'UngroupMenuItem
        '
        resources.ApplyResources(Me.UngroupMenuItem, "UngroupMenuItem")
        Me.UngroupMenuItem.Name = "UngroupMenuItem"
        Me.UngroupMenuItem.Tag = "Ungroup"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'RotateToolStripMenuItem
        '
        resources.ApplyResources(Me.RotateToolStripMenuItem, "RotateToolStripMenuItem")
        Me.RotateToolStripMenuItem.Name = "RotateToolStripMenuItem"
        Me.RotateToolStripMenuItem.Tag = "Rotate"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'SetBackObjectToolStripMenuItem
        '
        resources.ApplyResources(Me.SetBackObjectToolStripMenuItem, "SetBackObjectToolStripMenuItem")
        Me.SetBackObjectToolStripMenuItem.Name = "SetBackObjectToolStripMenuItem"
        Me.SetBackObjectToolStripMenuItem.Tag = "SetBackObject"
        '
        'RemoveBackObjectToolStripMenuItem
        '
        resources.ApplyResources(Me.RemoveBackObjectToolStripMenuItem, "RemoveBackObjectToolStripMenuItem")
        Me.RemoveBackObjectToolStripMenuItem.Name = "RemoveBackObjectToolStripMenuItem"
        Me.RemoveBackObjectToolStripMenuItem.Tag = "RemoveBackObject"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'PropertiesToolStripMenuItem
        '
        resources.ApplyResources(Me.PropertiesToolStripMenuItem, "PropertiesToolStripMenuItem")
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Tag = "Properties"
        '
        'InserisciToolStripMenuItem
        '
        Me.InserisciToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImmagineToolStripMenuItem, Me.ImmagineDaScannerToolStripMenuItem, Me.ImmagineDinamicaToolStripMenuItem, Me.ToolStripSeparator9, Me.CasellaDiTestoToolStripMenuItem, Me.TestoCircolareToolStripMenuItem, Me.BarcodeToolStripMenuItem, Me.LineaToolStripMenuItem, Me.RettangoloToolStripMenuItem, Me.CerchioEllisseToolStripMenuItem, Me.PoligonaleApertaToolStripMenuItem, Me.PoligonoChiusoToolStripMenuItem, Me.ToolStripSeparator8, Me.MascheraRettangolareToolStripMenuItem, Me.MascheraCircolareellitticaToolStripMenuItem})
        Me.InserisciToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.InserisciToolStripMenuItem.MergeIndex = 3
        Me.InserisciToolStripMenuItem.Name = "InserisciToolStripMenuItem"
        resources.ApplyResources(Me.InserisciToolStripMenuItem, "InserisciToolStripMenuItem")
        '
        'ImmagineToolStripMenuItem
        '
        resources.ApplyResources(Me.ImmagineToolStripMenuItem, "ImmagineToolStripMenuItem")
        Me.ImmagineToolStripMenuItem.Name = "ImmagineToolStripMenuItem"
        Me.ImmagineToolStripMenuItem.Tag = "Image"
        '
        'ImmagineDaScannerToolStripMenuItem
        '
        resources.ApplyResources(Me.ImmagineDaScannerToolStripMenuItem, "ImmagineDaScannerToolStripMenuItem")
        Me.ImmagineDaScannerToolStripMenuItem.Name = "ImmagineDaScannerToolStripMenuItem"
        Me.ImmagineDaScannerToolStripMenuItem.Tag = "Scan"
        '
        'ImmagineDinamicaToolStripMenuItem
        '
        resources.ApplyResources(Me.ImmagineDinamicaToolStripMenuItem, "ImmagineDinamicaToolStripMenuItem")
        Me.ImmagineDinamicaToolStripMenuItem.Name = "ImmagineDinamicaToolStripMenuItem"
        Me.ImmagineDinamicaToolStripMenuItem.Tag = "DynamicImage"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'CasellaDiTestoToolStripMenuItem
        '
        resources.ApplyResources(Me.CasellaDiTestoToolStripMenuItem, "CasellaDiTestoToolStripMenuItem")
        Me.CasellaDiTestoToolStripMenuItem.Name = "CasellaDiTestoToolStripMenuItem"
        Me.CasellaDiTestoToolStripMenuItem.Tag = "Text"
        '
        'TestoCircolareToolStripMenuItem
        '
        resources.ApplyResources(Me.TestoCircolareToolStripMenuItem, "TestoCircolareToolStripMenuItem")
        Me.TestoCircolareToolStripMenuItem.Name = "TestoCircolareToolStripMenuItem"
        Me.TestoCircolareToolStripMenuItem.Tag = "CurvedText"
        '
        'BarcodeToolStripMenuItem
        '
        resources.ApplyResources(Me.BarcodeToolStripMenuItem, "BarcodeToolStripMenuItem")
        Me.BarcodeToolStripMenuItem.Name = "BarcodeToolStripMenuItem"
        Me.BarcodeToolStripMenuItem.Tag = "Barcode"
        '
        'LineaToolStripMenuItem
        '
        resources.ApplyResources(Me.LineaToolStripMenuItem, "LineaToolStripMenuItem")
        Me.LineaToolStripMenuItem.Name = "LineaToolStripMenuItem"
        Me.LineaToolStripMenuItem.Tag = "Segment"
        '
        'RettangoloToolStripMenuItem
        '
        resources.ApplyResources(Me.RettangoloToolStripMenuItem, "RettangoloToolStripMenuItem")
        Me.RettangoloToolStripMenuItem.Name = "RettangoloToolStripMenuItem"
        Me.RettangoloToolStripMenuItem.Tag = "Rectangle"
        '
        'CerchioEllisseToolStripMenuItem
        '
        resources.ApplyResources(Me.CerchioEllisseToolStripMenuItem, "CerchioEllisseToolStripMenuItem")
        Me.CerchioEllisseToolStripMenuItem.Name = "CerchioEllisseToolStripMenuItem"
        Me.CerchioEllisseToolStripMenuItem.Tag = "Ellipse"
        '
        'PoligonaleApertaToolStripMenuItem
        '
        resources.ApplyResources(Me.PoligonaleApertaToolStripMenuItem, "PoligonaleApertaToolStripMenuItem")
        Me.PoligonaleApertaToolStripMenuItem.Name = "PoligonaleApertaToolStripMenuItem"
        Me.PoligonaleApertaToolStripMenuItem.Tag = "Polyline"
        '
        'PoligonoChiusoToolStripMenuItem
        '
        resources.ApplyResources(Me.PoligonoChiusoToolStripMenuItem, "PoligonoChiusoToolStripMenuItem")
        Me.PoligonoChiusoToolStripMenuItem.Name = "PoligonoChiusoToolStripMenuItem"
        Me.PoligonoChiusoToolStripMenuItem.Tag = "Polygon"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'MascheraRettangolareToolStripMenuItem
        '
        resources.ApplyResources(Me.MascheraRettangolareToolStripMenuItem, "MascheraRettangolareToolStripMenuItem")
        Me.MascheraRettangolareToolStripMenuItem.Name = "MascheraRettangolareToolStripMenuItem"
        Me.MascheraRettangolareToolStripMenuItem.Tag = "RectMask"
        '
        'MascheraCircolareellitticaToolStripMenuItem
        '
        resources.ApplyResources(Me.MascheraCircolareellitticaToolStripMenuItem, "MascheraCircolareellitticaToolStripMenuItem")
        Me.MascheraCircolareellitticaToolStripMenuItem.Name = "MascheraCircolareellitticaToolStripMenuItem"
        Me.MascheraCircolareellitticaToolStripMenuItem.Tag = "EllipseMask"
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBSetupToolStripMenuItem, Me.MoveFirstToolStripMenuItem, Me.MovePreviousToolStripMenuItem, Me.MoveNextToolStripMenuItem, Me.MoveLastToolStripMenuItem})
        Me.DatabaseToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.DatabaseToolStripMenuItem.MergeIndex = 4
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        resources.ApplyResources(Me.DatabaseToolStripMenuItem, "DatabaseToolStripMenuItem")
        '
        'DBSetupToolStripMenuItem
        '
        resources.ApplyResources(Me.DBSetupToolStripMenuItem, "DBSetupToolStripMenuItem")
        Me.DBSetupToolStripMenuItem.Name = "DBSetupToolStripMenuItem"
        Me.DBSetupToolStripMenuItem.Tag = "DBSetup"
        '
        'MoveFirstToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveFirstToolStripMenuItem, "MoveFirstToolStripMenuItem")
        Me.MoveFirstToolStripMenuItem.Name = "MoveFirstToolStripMenuItem"
        Me.MoveFirstToolStripMenuItem.Tag = "MoveFirst"
        '
        'MovePreviousToolStripMenuItem
        '
        resources.ApplyResources(Me.MovePreviousToolStripMenuItem, "MovePreviousToolStripMenuItem")
        Me.MovePreviousToolStripMenuItem.Name = "MovePreviousToolStripMenuItem"
        Me.MovePreviousToolStripMenuItem.Tag = "MovePrevious"
        '
        'MoveNextToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveNextToolStripMenuItem, "MoveNextToolStripMenuItem")
        Me.MoveNextToolStripMenuItem.Name = "MoveNextToolStripMenuItem"
        Me.MoveNextToolStripMenuItem.Tag = "MoveNext"
        '
        'MoveLastToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveLastToolStripMenuItem, "MoveLastToolStripMenuItem")
        Me.MoveLastToolStripMenuItem.Name = "MoveLastToolStripMenuItem"
        Me.MoveLastToolStripMenuItem.Tag = "MoveLast"
        '
        'TheGraphicsEditor
        '
        resources.ApplyResources(Me.TheGraphicsEditor, "TheGraphicsEditor")
        Me.TheGraphicsEditor.Context = Nothing
        Me.TheGraphicsEditor.MinimumSize = New System.Drawing.Size(20, 10)
        Me.TheGraphicsEditor.Name = "TheGraphicsEditor"
        Me.TheGraphicsEditor.ShowRulers = True
        '
        'TheContextMenuStrip
        '
        Me.TheContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextPropertiesToolStripMenuItem})
        Me.TheContextMenuStrip.Name = "TheContextMenuStrip"
        resources.ApplyResources(Me.TheContextMenuStrip, "TheContextMenuStrip")
        '
        'ContextPropertiesToolStripMenuItem
        '
        resources.ApplyResources(Me.ContextPropertiesToolStripMenuItem, "ContextPropertiesToolStripMenuItem")
        Me.ContextPropertiesToolStripMenuItem.Name = "ContextPropertiesToolStripMenuItem"
        '
        'FormProject
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MenuChild)
        Me.Controls.Add(Me.TheBindingNavigator)
        Me.Controls.Add(Me.TheGraphicsEditor)
        Me.Name = "FormProject"
        CType(Me.TheBindingNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TheBindingNavigator.ResumeLayout(False)
        Me.TheBindingNavigator.PerformLayout()
        Me.MenuChild.ResumeLayout(False)
        Me.MenuChild.PerformLayout()
        Me.TheContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TheGraphicsEditor As Syrivik.Windows.Forms.AGE.DordeRa
    Friend WithEvents TheBindingNavigator As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuChild As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BringToFrontMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BringForwardMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendBackwardMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToBackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UngroupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuSeparatorResize As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RotateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InserisciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImmagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RettangoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CerchioEllisseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CasellaDiTestoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetBackObjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveBackObjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestoCircolareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NuovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignFormatsLeftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignFormatsRightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignFormatsTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignFormatsBottomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrigliaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapToGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MascheraRettangolareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MascheraCircolareellitticaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumerazioneSerialeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialNumberPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoligonaleApertaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoligonoChiusoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveFirstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePreviousToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveLastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarcodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImmagineDaScannerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImmagineDinamicaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TheContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
