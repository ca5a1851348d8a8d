' Fills a combo box with a printer's paper sizes behind a leading free entry, and selects an entry
' by its dimensions. Call Fill before SelectBySize, which casts every item after index 0 to
' PaperSizeItem.
Imports System.Drawing.Printing

Public Class PaperSizesCombo
    Inherits ComboBox

    Public Class PaperSizeItem
        Inherits PaperSize

        Public Sub New(ByVal objPaperSize As PaperSize)
            MyBase.New(objPaperSize.PaperName, objPaperSize.Width, objPaperSize.Height)
        End Sub

        Public Overrides Function ToString() As String
            Return Me.PaperName
        End Function

    End Class

    Public Sub Fill(ByVal collPaperSizes As PrinterSettings.PaperSizeCollection, Optional ByVal strFreeElement As String = "")
        Dim itmPaperSize As PaperSize

        Me.Items.Clear()
        ' Index 0 always holds the free entry, even when it is empty, which gives a choice that
        ' means no paper size.
        Me.Items.Add(strFreeElement)
        For Each itmPaperSize In collPaperSizes
            Me.Items.Add(New PaperSizeItem(itmPaperSize))
        Next

        Me.SelectedIndex = 0
    End Sub

    Public Sub SelectBySize(ByVal sngPaperWidth As Single, ByVal sngPaperHeight As Single)
        Dim itmPaperSize As PaperSizeItem
        Dim i As Integer

        For i = 1 To Me.Items.Count - 1
            itmPaperSize = CType(Me.Items(i), PaperSizeItem)
            ' Sizes match when each side differs by less than one unit, so a width of 826.5
            ' matches 827. With no match, the free entry at index 0 is selected.
            If Math.Abs(itmPaperSize.Width - sngPaperWidth) < 1 AndAlso _
                Math.Abs(itmPaperSize.Height - sngPaperHeight) < 1 Then
                Me.SelectedItem = itmPaperSize
                Exit Sub
            End If
        Next

        Me.SelectedIndex = 0
    End Sub

End Class
