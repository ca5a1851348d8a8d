' Declares the designer-side part of the main MDI parent form: hatch and dash style pickers,
' drawing and printing state, and the menu items the form holds, plus a Dispose override that
' frees designer components before the base form cleans up.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading
Imports System.Reflection.Emit
Imports Syrivik.Windows.Forms.AGE
Imports System.Windows.Forms.VisualStyles
Imports Syrivik.Windows.Forms.AGE.DrawingObjects
Imports Shell32
Imports System.IO.Compression

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits Syrivik.Windows.Forms.MdiParentForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents HSComboBoxFillStyle As Syrivik.Windows.Forms.OfficePickers.HatchStyleComboBox.HSComboBox
    Friend WithEvents DSComboBoxFillStyle As Syrivik.Windows.Forms.OfficePickers.DashStyleComboBox.DSComboBox

    ''' <summary>
    ''' Equals 100 / 25.4, so millimetres multiplied by this give hundredths of an inch; 10 mm
    ''' becomes about 39.37.
    ''' </summary>
    Private Const dblMMToHundredthInch As Double = 3.937007874015748
    Public DrawingLineWidth As Single

    Public ActivePrintableArea As RectangleF

    Private mvar_blnPreview As Boolean 'indicates if I'm Previewing a page
    Private mvar_objPSI As PrinterScalingItem
    Private mvar_blnCalibration As Boolean

    Dim m_menuItemAcquisition As Syrivik.Windows.Forms.MdiMenuItem
    Dim m_menuItemTwainSource As Syrivik.Windows.Forms.MdiMenuItem
    Dim m_menuItemScan As Syrivik.Windows.Forms.MdiMenuItem

    Dim m_menuItemMail As Syrivik.Windows.Forms.MdiMenuItem
    Dim m_menuItemFileProperties As Syrivik.Windows.Forms.MdiMenuItem

    Dim m_menuItemCalibration As Syrivik.Windows.Forms.MdiMenuItem

    Dim m_menuItemUpdateKey As Syrivik.Windows.Forms.MdiMenuItem

    Dim m_menuItemLightScribe As Syrivik.Windows.Forms.MdiMenuItem

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not during finalization, and only
        ' if the designer created the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
