' Edits the settings of an AGEDrawableBarcode in a sheet with a live preview. Fill copies the
' barcode's values into the controls, and the event handlers mirror each user change onto the
' preview control ctlBC. Read then compares the controls and ctlBC with the barcode, writes back
' only what differs, and reports whether anything changed. ctlBC is created on the first Fill, so
' Fill must run before the handlers can reach the preview, and before Read.
Imports Syrivik.Windows.Forms.AGE.AGEContext

Public Class BarcodePropertySheet
    ''' <summary>
    ''' Preview control, made lazily in Fill. It also holds the Code128 set, UPC-E system and
    ''' CODABAR start/stop characters between the handlers and Read.
    ''' </summary>
    Dim ctlBC As J4L.RBarcode.Rbarcode1D   'Oggetto che disegna il BC
    ''' <summary>
    ''' Units chosen in Fill. The line-width spinner shows values in these units, while the barcode
    ''' stores them as converted by WorldToHI.
    ''' </summary>
    Private mvar_enuMeasUnits As AssignableMeasurementUnits
    ''' <summary>
    ''' Narrow line width as it was when Fill ran. Read compares against it to decide whether the
    ''' width changed.
    ''' </summary>
    Private mvar_sngNarrowLineWidth As Single

    Public Function Fill(ByVal objBC As AGEDrawableBarcode, ByVal enuMeasUnits As AssignableMeasurementUnits, ByVal strUnits As String, Optional ByVal strLineWidthLabel As String = "") As Boolean
        If Not String.IsNullOrEmpty(strLineWidthLabel) Then updwNarrowLineWidth.MainLabeltext = strLineWidthLabel

        mvar_enuMeasUnits = enuMeasUnits

        ' The preview fills the sheet's full width and its bottom quarter. For example, a 240-high
        ' sheet gives a 60-high preview with Top at 180.
        If ctlBC Is Nothing Then
            ctlBC = New J4L.RBarcode.Rbarcode1D
            ctlBC.Width = Me.Width
            ctlBC.Height = CInt(Me.Height / 4)
            ctlBC.Left = 0
            ctlBC.Top = Me.Height - ctlBC.Height
            Me.Controls.Add(ctlBC)
        End If

        mvar_sngNarrowLineWidth = objBC.NarrowLineWidth
        ' The spinner bounds are 0.17 mm and 10 mm. Each is converted with WorldToHI from
        ' millimetres, then shown with HIToWorld in the caller's units.
        updwNarrowLineWidth.Minimum = HIToWorld(mvar_enuMeasUnits, WorldToHI(AssignableMeasurementUnits.Millimeters, 0.17))
        updwNarrowLineWidth.Maximum = HIToWorld(mvar_enuMeasUnits, WorldToHI(AssignableMeasurementUnits.Millimeters, 10.0))
        updwNarrowLineWidth.Value = HIToWorld(mvar_enuMeasUnits, mvar_sngNarrowLineWidth)
        updwNarrowLineWidth.UnitLabelText = strUnits
        updwNarrowLineWidth.Enabled = objBC.BarcodeType <> J4L.RBarcode.Rbarcode1D.tbarType.bc_Code93
        chkBarCheckCharacter.Checked = objBC.BarCheckCharacter
        ' Setting Checked raises CheckedChanged only when the value actually changes, so the
        ' handler is called directly to keep the preview in step either way.
        chkBarCheckCharacter_CheckedChanged(Nothing, Nothing)
        ' These four values go onto the preview before the type combo is set. The type handler
        ' reads them back to choose the sub-type and start/stop selections.
        ctlBC.BarCode128Set = objBC.BarCode128Set
        ctlBC.BarUPCESytem = objBC.BarUPCESytem
        ctlBC.BarCODABARStartChar = objBC.BarCODABARStartChar
        ctlBC.BarCODABARStopChar = objBC.BarCODABARStopChar

        ' Setting a radio button may fire optText_CheckedChanged while the preview still has its
        ' old type. The direct call to the type handler below recomputes the layout anyway.
        If objBC.BarDrawText Then
            If objBC.BarTextOnTop Then
                optTextOnTop.Checked = True
            Else
                optTextBelow.Checked = True
            End If
        Else
            optNoText.Checked = True
        End If

        ' The combo entries must match the tbarType enum names exactly for this lookup to find the
        ' barcode's type. The handler is then called directly, in case the index did not change.
        Me.cboBarcodeType.SelectedIndex = Me.cboBarcodeType.FindStringExact([Enum].GetName(GetType(J4L.RBarcode.Rbarcode1D.tbarType), objBC.BarcodeType))
        cboBarcodeType_SelectedIndexChanged(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Copies each setting that differs from objBC back into it and returns True if at least one
    ''' was written. Sub-type values come from ctlBC, which cboSubType_SelectedIndexChanged keeps
    ''' current.
    ''' </summary>
    Public Function Read(ByVal objBC As AGEDrawableBarcode) As Boolean
        Dim sngLineWidth As Single
        Dim bRead As Boolean
        Dim barType As J4L.RBarcode.Rbarcode1D.tbarType
        Dim str As String

        bRead = False

        barType = GetBarcodeTypeFromCombo()
        If objBC.BarcodeType <> barType Then
            objBC.BarcodeType = barType
            bRead = True
        End If

        If objBC.BarCode128Set <> ctlBC.BarCode128Set Then
            objBC.BarCode128Set = ctlBC.BarCode128Set
            bRead = True
        End If

        If objBC.BarUPCESytem <> ctlBC.BarUPCESytem Then
            objBC.BarUPCESytem = ctlBC.BarUPCESytem
            bRead = True
        End If

        ' The start and stop combos have index -1 whenever CODABAR is not selected, because
        ' cboStartChar_EnabledChanged clears them. In that case the stored characters stay as they
        ' were. Index 0 to 3 becomes "A" to "D" through Chr(65 + index).
        If cboStartChar.SelectedIndex >= 0 Then
            str = Chr(65 + cboStartChar.SelectedIndex)
            If objBC.BarCODABARStartChar <> str Then
                objBC.BarCODABARStartChar = str
                bRead = True
            End If
        End If

        If cboStopChar.SelectedIndex >= 0 Then
            str = Chr(65 + cboStopChar.SelectedIndex)
            If objBC.BarCODABARStopChar <> str Then
                objBC.BarCODABARStopChar = str
                bRead = True
            End If
        End If

        sngLineWidth = WorldToHI(mvar_enuMeasUnits, updwNarrowLineWidth.Value)
        ' The spinner value is converted back with WorldToHI and compared with the width captured
        ' in Fill.
        If sngLineWidth <> mvar_sngNarrowLineWidth Then
            objBC.NarrowLineWidth = sngLineWidth
            bRead = True
        End If

        If objBC.BarCheckCharacter <> chkBarCheckCharacter.Checked Then
            objBC.BarCheckCharacter = chkBarCheckCharacter.Checked
            bRead = True
        End If

        If objBC.BarDrawText <> (Not optNoText.Checked) Then
            objBC.BarDrawText = Not optNoText.Checked
            bRead = True
        End If

        ' The text position is written only while text is drawn, so turning text off keeps the
        ' earlier top/below choice.
        If objBC.BarDrawText AndAlso objBC.BarTextOnTop <> optTextOnTop.Checked Then
            objBC.BarTextOnTop = optTextOnTop.Checked
            bRead = True
        End If

        Return bRead
    End Function

    ''' <summary>
    ''' Parses the combo's text as a tbarType name. If parsing fails, Nothing becomes the enum's
    ''' zero value.
    ''' </summary>
    Private Function GetBarcodeTypeFromCombo() As J4L.RBarcode.Rbarcode1D.tbarType

        Try
            Return [Enum].Parse(GetType(J4L.RBarcode.Rbarcode1D.tbarType), Me.cboBarcodeType.Text)
        Catch
            Return Nothing
        End Try

    End Function

    Private Sub cboBarcodeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBarcodeType.SelectedIndexChanged
        Dim barType As J4L.RBarcode.Rbarcode1D.tbarType
        Dim ex As Exception

        ' Handlers check DesignMode so the designer never reaches ctlBC, which does not exist
        ' there.
        If Me.DesignMode Then Exit Sub

        Try
            barType = GetBarcodeTypeFromCombo()
            ctlBC.BarType = barType
            updwNarrowLineWidth.Enabled = barType <> J4L.RBarcode.Rbarcode1D.tbarType.bc_Code93

            ' Clearing the items resets the sub-type index to -1, and
            ' cboSubType_SelectedIndexChanged ignores that.
            Me.cboSubType.Items.Clear()
            Select Case barType
                Case J4L.RBarcode.Rbarcode1D.tbarType.bc_Code128
                    lblSubType.Enabled = True
                    cboSubType.Enabled = True
                    cboSubType.Items.Add("A")
                    cboSubType.Items.Add("B")
                    cboSubType.Items.Add("C")
                    ' The index maps straight onto the library's values: A, B and C give Code128
                    ' sets 0, 1 and 2, and UPC-E offers systems 0 and 1.
                    cboSubType.SelectedIndex = ctlBC.BarCode128Set
                Case J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCE
                    lblSubType.Enabled = True
                    cboSubType.Enabled = True
                    cboSubType.Items.Add("0")
                    cboSubType.Items.Add("1")
                    cboSubType.SelectedIndex = ctlBC.BarUPCESytem
                Case Else
                    lblSubType.Enabled = False
                    cboSubType.Enabled = False
            End Select

            Select Case barType
                Case J4L.RBarcode.Rbarcode1D.tbarType.bc_CODABAR
                    lblStartChar.Enabled = True
                    cboStartChar.Enabled = True
                    ' Disabling these combos for other types raises EnabledChanged, which clears
                    ' both selections.
                    cboStartChar.SelectedIndex = Asc(ctlBC.BarCODABARStartChar) - 65 'Converto A-B-C-D in 0,1,2,3

                    lblStopChar.Enabled = True
                    cboStopChar.Enabled = True
                    cboStopChar.SelectedIndex = Asc(ctlBC.BarCODABARStopChar) - 65 'Converto A-B-C-D in 0,1,2,3
                Case Else
                    lblStartChar.Enabled = False
                    cboStartChar.Enabled = False
                    lblStopChar.Enabled = False
                    cboStopChar.Enabled = False
            End Select

            Select Case barType
                ' These types cannot show text on top, so a top choice is moved to below before
                ' the option is disabled.
                Case J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCA, _
                        J4L.RBarcode.Rbarcode1D.tbarType.bc_EAN13, _
                        J4L.RBarcode.Rbarcode1D.tbarType.bc_EAN8, _
                        J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCE, _
                        J4L.RBarcode.Rbarcode1D.tbarType.bc_Code93

                    If optTextOnTop.Checked Then optTextBelow.Checked = True
                    optTextOnTop.Enabled = False

                Case Else
                    optTextOnTop.Enabled = True
            End Select
            ' The preview layout depends on the type, so it is recomputed here after each type
            ' change.
            optText_CheckedChanged(Nothing, Nothing)

        Catch ex
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode Then
            Dim strBarCodeName As String
            Me.cboBarcodeType.Items.Clear()

            ' Item text must equal the enum names, since GetBarcodeTypeFromCombo parses it and
            ' Fill searches for it.
            For Each strBarCodeName In AGEDrawableBarcode.BarcodeTypeNames()
                Me.cboBarcodeType.Items.Add(strBarCodeName)
            Next

            Me.cboStartChar.Items.Clear()
            Me.cboStartChar.Items.Add("A")
            Me.cboStartChar.Items.Add("B")
            Me.cboStartChar.Items.Add("C")
            Me.cboStartChar.Items.Add("D")

            Me.cboStopChar.Items.Clear()
            Me.cboStopChar.Items.Add("A")
            Me.cboStopChar.Items.Add("B")
            Me.cboStopChar.Items.Add("C")
            Me.cboStopChar.Items.Add("D")
        End If
    End Sub

    Private Sub cboSubType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubType.SelectedIndexChanged
        If Me.DesignMode Then Exit Sub
        If cboSubType.SelectedIndex < 0 Then Exit Sub

        ' The switch uses the preview's type, which the type handler sets before it fills this
        ' combo.
        Select Case ctlBC.BarType
            Case J4L.RBarcode.Rbarcode1D.tbarType.bc_Code128
                ctlBC.BarCode128Set = cboSubType.SelectedIndex
            Case J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCE
                ctlBC.BarUPCESytem = cboSubType.SelectedIndex
        End Select
    End Sub

    Private Sub chkBarCheckCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBarCheckCharacter.CheckedChanged
        If Me.DesignMode Then Exit Sub
        ctlBC.BarCheckCharacter = chkBarCheckCharacter.Checked
    End Sub

    Private Sub optText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNoText.CheckedChanged, optTextOnTop.CheckedChanged
        If Me.DesignMode Then Exit Sub

        ctlBC.BarDrawText = Not optNoText.Checked
        ctlBC.BarTextOnTop = optTextOnTop.Checked

        ' With no text, the bars take the full preview height. The UPC/EAN types keep
        ' BarExtraHeight in reserve, so a 60-high preview with BarExtraHeight 10 gets bars 50
        ' high.
        If Not ctlBC.BarDrawText Then
            Select Case ctlBC.BarType
                Case J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCA, J4L.RBarcode.Rbarcode1D.tbarType.bc_EAN13, _
                        J4L.RBarcode.Rbarcode1D.tbarType.bc_EAN8, J4L.RBarcode.Rbarcode1D.tbarType.bc_UPCE
                    ctlBC.BarHeight = ctlBC.Height - ctlBC.BarExtraHeight
                Case Else
                    ctlBC.BarHeight = ctlBC.Height
            End Select
            ctlBC.BartopMargin = 0
        Else
            ' With text, the bars take two thirds of the height. At 60, the bars are 40 high, with
            ' a top margin of 20 when the text sits above them.
            ctlBC.BarHeight = ctlBC.Height / 3 * 2
            If ctlBC.BarTextOnTop Then
                ctlBC.BartopMargin = ctlBC.Height - ctlBC.BarHeight
            Else
                ctlBC.BartopMargin = 0
            End If
        End If
    End Sub

    Private Sub cboStartChar_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartChar.EnabledChanged
        If Me.DesignMode Then Exit Sub
        ' Clearing both indexes makes Read skip the start and stop characters for non-CODABAR
        ' types.
        If Not Me.cboStartChar.Enabled Then
            cboStartChar.SelectedIndex = -1
            cboStopChar.SelectedIndex = -1
        End If
    End Sub

    Private Sub cboStartChar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartChar.SelectedIndexChanged
        If Me.DesignMode Then Exit Sub
        If cboStartChar.SelectedIndex < 0 Then Exit Sub

        ' Index 2, for example, becomes Chr(67), which is "C".
        ctlBC.BarCODABARStartChar = Chr(65 + cboStartChar.SelectedIndex)
    End Sub

    Private Sub cboStopChar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStopChar.SelectedIndexChanged
        If Me.DesignMode Then Exit Sub
        If cboStopChar.SelectedIndex < 0 Then Exit Sub

        ' Mirrors the start-character handler, so index 0 to 3 gives stop characters "A" to "D".
        ctlBC.BarCODABARStopChar = Chr(65 + cboStopChar.SelectedIndex)
    End Sub
End Class
