' Edits the position, size, scale, margins, rounding radius, printable flag and
' "EditableInProject" property of the first selected drawable in an AGEContext. Manage reads the
' drawable into the controls, converting HI values to the context's measurement unit with
' HIToWorld, then shows the form modally. On OK it converts back with WorldToHI and writes only
' the values that differ. mvar_blnHaltRecursion keeps the size/percent ValueChanged handlers quiet
' while Manage fills the controls and while one handler sets its paired control. The context's
' UndoLevelChanged event sets mvar_blnModified, which makes closing without OK ask for
' confirmation.
Option Explicit On

Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms
Imports Syrivik.Windows.Forms.AGE.AGEContext
Imports Syrivik.Resources


Public Class PropertiesDialog

    ''' <summary>
    ''' Declared WithEvents so UndoLevelChanged reaches the handler at the end of the class; setting
    ''' it to Nothing after the dialog closes detaches that handler.
    ''' </summary>
    Private WithEvents mvar_objContext As AGEContext
    Private mvar_objProject As ProjectContext
    Private mvar_objDrawable As AGEDrawable

    ''' <summary>
    ''' Unit chosen by the context; every HIToWorld/WorldToHI conversion in Manage uses it.
    ''' </summary>
    Private mvar_enuMeasUnits As AssignableMeasurementUnits
    ''' <summary>
    ''' Starts True; the constructor clears it, and Manage sets it True while loading the controls
    ''' so their ValueChanged handlers do nothing.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = True

    ''' <summary>
    ''' For images, the original size converted to world units, so the size/percent handlers divide
    ''' world values by world values.
    ''' </summary>
    Private mvar_objOrigSize As SizeF

    Private mvar_objPositionSerializer As FormPositionSerializer
    ''' <summary>
    ''' Reset at the start of each Manage call and set by UndoLevelChanged; read only by
    ''' FormClosing.
    ''' </summary>
    Private mvar_blnModified As Boolean = False

    ''' <summary>
    ''' The position serializer is created only at run time, so the designer never touches saved
    ''' window settings.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If Not Me.DesignMode Then

            ' inizializza la serializzatore di posizione
            ' della finestra
            mvar_objPositionSerializer =
                New FormPositionSerializer(Me, "DrawablePropertiesDialog")

            ' don't save the toolstrip raft
            mvar_objPositionSerializer.SaveToolstripSettings = False
            ' l'evento che fa salvare i dati viene scatenato dall'evento di chiusura

        End If
    End Sub


    ''' <summary>
    ''' Requires objCtx.SelectedObjects to hold at least one element. A non-OK ShowDialog result is
    ''' returned unchanged, so the Cancel button yields Abort. After OK the result is OK if anything
    ''' was written back and Cancel if nothing changed.
    ''' </summary>
    Public Function Manage(ByVal objCtx As AGEContext, ByVal objProject As ProjectContext) As DialogResult
        Dim lblnDrawableModified As Boolean
        Dim lblnIsTextualStatic As Boolean
        Dim lblnEditableInProject As Boolean
        Dim lenuMeasUnits As AssignableMeasurementUnits
        Dim lobjProperty As System.Collections.DictionaryEntry
        Dim lobjDrawable As AGEDrawable
        Dim lstrMeasUnits As String
        Dim lblnProject As Boolean
        Dim lMargini As SizeF
        Dim lPosition As RectangleF
        Dim lSize As SizeF
        Dim lresult As DialogResult
        Dim lradius As Single
        Dim lrectangle As AGEDrawableRectangle

        Cursor.Current = Cursors.WaitCursor
        mvar_blnModified = False

        ' recupera l'elemento da modificare dalla
        ' selezione dell'ambiente
        lobjDrawable = objCtx.SelectedObjects(0)
        lenuMeasUnits = objCtx.MeasurementUnit
        lstrMeasUnits = objCtx.MeasurementUnitSymbol
        ' Printable and EditableInProject can be changed only when the document is not a model.
        lblnProject = Not objProject.IsModel
        lrectangle = Nothing

        ' aggiorna i struct globali con i dati 
        ' dell'oggetto da modificare
        mvar_objContext = objCtx
        mvar_objProject = objProject
        mvar_objDrawable = lobjDrawable
        mvar_enuMeasUnits = lenuMeasUnits


        ' imposta le etichette delle nuove dimensioni
        updwPosX.MainLabeltext = ResourceManager.Translate("Prop_UpdPos_MainText", "Posizione")
        updwFormatW.MainLabeltext = ResourceManager.Translate("Prop_UpdDim_MainText", "Dimensioni")
        updwPercentW.MainLabeltext = ResourceManager.Translate("Prop_UpdScale_MainText", "Scala")
        updwMarginW.MainLabeltext = ResourceManager.Translate("Prop_UpdMargin_MainText", "Margini")
        updwRoundingRadius.MainLabeltext = ResourceManager.Translate("Prop_UpdRound_MainText", "Raggio di curvatura per angoli smussati")

        ' set units
        updwPosX.UnitLabelText = lstrMeasUnits
        updwPosY.UnitLabelText = lstrMeasUnits
        updwFormatW.UnitLabelText = lstrMeasUnits
        updwFormatH.UnitLabelText = lstrMeasUnits
        updwMarginW.UnitLabelText = lstrMeasUnits
        updwMarginH.UnitLabelText = lstrMeasUnits
        updwRoundingRadius.UnitLabelText = lstrMeasUnits

        ' salva il rettangolo occupato (assumendo che non ci sia rotazione)
        lPosition.Location = lobjDrawable.Location
        lPosition.Size = lobjDrawable.Size

        ' inserisce i valori 'x' 'y' nel dialogo
        ' di modifica
        mvar_blnHaltRecursion = True
        ' For rotated drawables the position fields are disabled and zeroed. On OK only Size is
        ' written back for them, so these zeros never reach the drawable.
        If lobjDrawable.HasRotations Then
            updwPosX.Enabled = False
            updwPosY.Enabled = False
            updwPosX.Value = 0
            updwPosY.Value = 0
        Else
            updwPosX.Enabled = True
            updwPosY.Enabled = True
            updwPosX.Value = CType(HIToWorld(mvar_enuMeasUnits, lPosition.X), Decimal)
            updwPosY.Value = CType(HIToWorld(mvar_enuMeasUnits, lPosition.Y), Decimal)
        End If

        ' Barcode formats must be set in the barcode sheet
        updwFormatW.Enabled = (Not TypeOf lobjDrawable Is AGEDrawableBarcode)
        updwFormatW.Value = CType(HIToWorld(mvar_enuMeasUnits, lPosition.Width), Decimal)
        ' The height is never editable
        updwFormatH.Value = CType(HIToWorld(mvar_enuMeasUnits, lPosition.Height), Decimal)

        ' Scale is 100 * current / original, both in HI; for example, a width of 2000 against an
        ' original of 4000 shows 50. Only then is the original converted to world units for the
        ' handlers.
        If IsImage(lobjDrawable) Then
            mvar_objOrigSize = CType(lobjDrawable, AGEDrawableImage).OriginalSizeHI
            updwPercentW.Enabled = True
            updwPercentH.Enabled = True
            updwPercentW.Value = CType(100.0 * lPosition.Width / mvar_objOrigSize.Width, Decimal)
            updwPercentH.Value = CType(100.0 * lPosition.Height / mvar_objOrigSize.Height, Decimal)
            mvar_objOrigSize.Width = CType(HIToWorld(lenuMeasUnits, mvar_objOrigSize.Width), Single)
            mvar_objOrigSize.Height = CType(HIToWorld(lenuMeasUnits, mvar_objOrigSize.Height), Single)
            lblOriginalTag.Enabled = True
            lblOriginal.Text = Format(mvar_objOrigSize.Width, "0.00") & lstrMeasUnits & " x " & Format(mvar_objOrigSize.Height, "0.00") & lstrMeasUnits
            ' Images count as textual here, so their margin width is editable too.
            lblnIsTextualStatic = True
        Else
            lblOriginalTag.Enabled = False
            lblOriginal.Text = ""
            updwPercentW.Enabled = False
            updwPercentH.Enabled = False
            updwPercentW.Value = 0
            updwPercentH.Value = 0
            lblnIsTextualStatic = IsText(lobjDrawable)
        End If

        ' tutto disabilitato eccetto la larghezza (se si tratta di testo)
        updwMarginW.Value = CType(HIToWorld(mvar_enuMeasUnits, lobjDrawable.MarginWidth), Decimal)
        updwMarginH.Value = CType(HIToWorld(mvar_enuMeasUnits, lobjDrawable.MarginHeight), Decimal)
        ' Margins are editable only for images and text, and margin height is disabled for curved
        ' text.
        updwMarginW.Enabled = lblnIsTextualStatic
        updwMarginH.Enabled = lblnIsTextualStatic AndAlso Not TypeOf lobjDrawable Is AGEDrawableCurvedText
        ' lrectangle stays Nothing for non-rectangles, and that is what skips the radius
        ' write-back after OK.
        If IsRectangle(lobjDrawable) Then
            ' la circonferenza
            lrectangle = CType(lobjDrawable, AGEDrawableRectangle)
            updwRoundingRadius.Value = CType(HIToWorld(mvar_enuMeasUnits, lrectangle.RoundingRadius), Decimal)
            updwRoundingRadius.Enabled = True
        Else
            updwRoundingRadius.Value = 0
            updwRoundingRadius.Enabled = False
        End If

        ' graphic attributes
        chkPrintable.Checked = lobjDrawable.Printable
        chkPrintable.Enabled = lblnProject

        ' shape properies
        ' modify only if the document is a project
        lblnEditableInProject = False
        ' Scans every property entry for the "EditableInProject" key. A missing key means False,
        ' and if the key appears twice the last value wins.
        For Each lobjProperty In lobjDrawable.Properties
            Select Case lobjProperty.Key
                Case "EditableInProject"
                    lblnEditableInProject = CType(lobjProperty.Value, Boolean)
            End Select
        Next
        chkEditableInProject.Checked = lblnEditableInProject
        chkEditableInProject.Visible = lblnProject

        ' attiva eventuali schede di attributi coinvolti
        If TypeOf lobjDrawable Is AGEDrawableBarcode Then
            If TheTabControl.TabPages.Contains(TabPageCurvedText) Then TheTabControl.TabPages.Remove(TabPageCurvedText)
            If Not TheTabControl.TabPages.Contains(TabPageBarcode) Then TheTabControl.TabPages.Add(TabPageBarcode)
            TheTabControl.SelectedTab = TabPageBarcode
            TheBarcodePropertySheet.Fill(CType(lobjDrawable, AGEDrawableBarcode), mvar_enuMeasUnits, lstrMeasUnits, ResourceManager.Translate("Barcode_UpdLine_MainText", "Larghezza della linea sottile"))
        Else
            If TheTabControl.TabPages.Contains(TabPageBarcode) Then TheTabControl.TabPages.Remove(TabPageBarcode)
            If TypeOf lobjDrawable Is AGEDrawableCurvedText Then
                If Not TheTabControl.TabPages.Contains(TabPageCurvedText) Then TheTabControl.TabPages.Add(TabPageCurvedText)
                TheCurvedTextPropertySheet.Project = mvar_objProject
                TheCurvedTextPropertySheet.Context = mvar_objContext
                TheCurvedTextPropertySheet.Target = CType(mvar_objDrawable, AGEDrawableCurvedText)
                TheTabControl.SelectedTab = TabPageCurvedText
            Else
                If TheTabControl.TabPages.Contains(TabPageCurvedText) Then TheTabControl.TabPages.Remove(TabPageCurvedText)
            End If
        End If

        ' Cleared just before showing, so user edits keep size and percent in step.
        mvar_blnHaltRecursion = False

        ' attiva il dialogo
        lresult = Me.ShowDialog()
        ' Any non-OK result leaves the drawable untouched and releases the references, which also
        ' stops UndoLevelChanged handling.
        If lresult <> Windows.Forms.DialogResult.OK Then
            mvar_objDrawable = Nothing
            mvar_objContext = Nothing
            mvar_objProject = Nothing
            Return lresult
        End If

        lblnDrawableModified = False

        ' da qui in poi si tratta di
        ' un dialogo modale confermato (o quasi: devono rimanere tre possibilita'!)

        ' se tutto ok, inserisce la nuova posizione
        If lobjDrawable.HasRotations Then
            lSize = New SizeF(WorldToHI(mvar_enuMeasUnits, CType(updwFormatW.Value, Double)), WorldToHI(mvar_enuMeasUnits, CType(updwFormatH.Value, Double)))
            If lobjDrawable.Size <> lSize Then
                lblnDrawableModified = True
                lobjDrawable.Size = lSize
            End If
        Else
            ' Unrotated drawables get full bounds rebuilt from the four fields, and the bounds are
            ' replaced only if they differ.
            lPosition = New RectangleF(WorldToHI(mvar_enuMeasUnits, CType(updwPosX.Value, Double)), WorldToHI(mvar_enuMeasUnits, CType(updwPosY.Value, Double)), WorldToHI(mvar_enuMeasUnits, CType(updwFormatW.Value, Double)), WorldToHI(mvar_enuMeasUnits, CType(updwFormatH.Value, Double)))
            If lobjDrawable.Bounds <> lPosition Then
                lblnDrawableModified = True
                lobjDrawable.Bounds = lPosition
            End If
        End If

        ' attribute margin exist only for image, text and barcode
        lMargini = New SizeF(WorldToHI(mvar_enuMeasUnits, CType(updwMarginW.Value, Double)), WorldToHI(mvar_enuMeasUnits, CType(updwMarginH.Value, Double)))
        If lobjDrawable.Margins <> lMargini Then
            lblnDrawableModified = True
            lobjDrawable.Margins = lMargini
        End If

        If Not lrectangle Is Nothing Then
            lradius = WorldToHI(mvar_enuMeasUnits, CType(updwRoundingRadius.Value, Double))
            If lrectangle.RoundingRadius <> lradius Then
                lblnDrawableModified = True
                lrectangle.RoundingRadius = lradius
            End If
        End If

        If lobjDrawable.Printable <> chkPrintable.Checked Then
            lblnDrawableModified = True
            lobjDrawable.Printable = chkPrintable.Checked
        End If

        ' graphic properties
        ' modify only if the document is a project
        If chkEditableInProject.Checked <> lblnEditableInProject Then
            lblnDrawableModified = True
            ' Clear removes every property entry, not just "EditableInProject"; the entry is added
            ' back only when the box is checked.
            lobjDrawable.Properties.Clear()
            If chkEditableInProject.Checked Then
                lobjDrawable.Properties.Add(New System.Collections.DictionaryEntry("EditableInProject", True))
            End If
        End If

        If TypeOf lobjDrawable Is AGEDrawableBarcode Then
            ' The barcode sheet applies its own fields to the barcode, and a True result counts as
            ' a modification.
            If TheBarcodePropertySheet.Read(CType(lobjDrawable, AGEDrawableBarcode)) Then lblnDrawableModified = True
        End If

        ' Releasing the context here also detaches the UndoLevelChanged handler until the next
        ' Manage call.
        mvar_objDrawable = Nothing
        mvar_objContext = Nothing
        mvar_objProject = Nothing
        ' Returning Cancel for a confirmed dialog with no changes lets the caller tell it apart
        ' from the Abort of the Cancel button.
        Return IIf(lblnDrawableModified, Windows.Forms.DialogResult.OK, _
                                         Windows.Forms.DialogResult.Cancel)
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Abort, not Cancel, so Manage's caller can tell a dismissed dialog from an OK that
        ' changed nothing.
        DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()

    End Sub

    ''' <summary>
    ''' Help is wired only when the HelpFile setting is present; the topic keyword is the form name
    ''' plus ".htm".
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        ' InitializeComponent function is defined in Designer file
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode Then
            If My.Settings.HelpFile IsNot Nothing Then
                TheHelpProvider = New HelpProvider
                TheHelpProvider.HelpNamespace = My.Settings.HelpFile
                TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
                'basic HelpProvider
                TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
                TheHelpProvider.SetShowHelp(Me, True)
                Me.HelpButton = True
            End If
        End If

        Me.Icon = My.Resources.ApplicationIcon
        mvar_blnHaltRecursion = False

    End Sub

    ''' <summary>
    ''' Width changes update the scale only for images, where the percent control is enabled. For
    ''' example, a 20 width against a 40 original gives 50.
    ''' </summary>
    Private Sub updwFormatW_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwFormatW.ValueChanged
        If mvar_blnHaltRecursion Then Exit Sub
        ' The flag is raised around the assignment so the percent handler does not write the width
        ' back again.
        If updwPercentW.Enabled Then
            mvar_blnHaltRecursion = True
            updwPercentW.Value = CType(100.0! * CType(updwFormatW.Value, Double) / mvar_objOrigSize.Width, Decimal)
            mvar_blnHaltRecursion = False
        End If
    End Sub

    ''' <summary>
    ''' Same as the width handler, for height against the original height.
    ''' </summary>
    Private Sub updwFormatH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwFormatH.ValueChanged
        If mvar_blnHaltRecursion Then Exit Sub
        If updwPercentH.Enabled Then
            mvar_blnHaltRecursion = True
            updwPercentH.Value = CType(100.0! * CType(updwFormatH.Value, Double) / mvar_objOrigSize.Height, Decimal)
            mvar_blnHaltRecursion = False
        End If
    End Sub

    ''' <summary>
    ''' Width = percent / 100 * original width. There is no Enabled check because the percent
    ''' controls are enabled only for images.
    ''' </summary>
    Private Sub updwPercentW_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwPercentW.ValueChanged
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True
        updwFormatW.Value = CType(CType(updwPercentW.Value, Double) / 100.0! * mvar_objOrigSize.Width, Decimal)
        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Height counterpart of the width-from-percent handler.
    ''' </summary>
    Private Sub updwPercentH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwPercentH.ValueChanged
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True
        updwFormatH.Value = CType(CType(updwPercentH.Value, Double) / 100.0! * mvar_objOrigSize.Height, Decimal)
        mvar_blnHaltRecursion = False
    End Sub

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Asks only if the context's undo level changed during this Manage call and the result is not
    ''' OK. Yes lets the close go ahead, and No sets e.Cancel so the dialog stays open.
    ''' </summary>
    Private Sub PropertiesDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mvar_blnModified Then
            ' se le modifiche sono state approvate, 
            ' non serve chiedere conferma
            If DialogResult <> Windows.Forms.DialogResult.OK Then
                If MsgBox(ResourceManager.Translate("PRJ_CancelConfirm", "Annullare le modifiche ?"), vbYesNo) = MsgBoxResult.Yes Then
                    Return
                Else
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focuses the curved text sheet when its tab is selected, and restores the cursor that Manage
    ''' set to WaitCursor.
    ''' </summary>
    Private Sub PropertiesDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If TheTabControl.SelectedTab Is TabPageCurvedText Then TheCurvedTextPropertySheet.Focus()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Any undo level change in the context while the dialog is managed marks the edit as modified.
    ''' </summary>
    Private Sub mvar_objContext_UndoLevelChanged() Handles mvar_objContext.UndoLevelChanged
        mvar_blnModified = True
    End Sub
End Class
