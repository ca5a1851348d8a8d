Imports System.Reflection
Imports System.Collections.Specialized
Imports Syrivik.Windows.Forms.AGE

''' <summary>
''' The label project: the sheet (Page) and the cards (Context), with the settings that are saved
''' with them.
''' </summary>
''' <remarks>
''' ProjectContext is split over several partial files (ProjectContext.Print.vb,
''' ProjectContext.DB.vb). For their settings to be saved in the project file:
''' - every Public read/write Property (no parameters) of a simple type (String, Boolean, the
'''   numeric types, Date, an Enum) declared in any partial file is written by SaveToXmlString and
'''   read back by LoadFromXmlString, by name. Mark with &lt;Xml.Serialization.XmlIgnore()&gt; a
'''   property that must not be saved (run-time state).
''' - anything else (a collection, a class) can be saved by implementing the partial hooks
'''   SaveExtraXml (writes elements inside the project element) and LoadExtraXml (gets the same
'''   project element back).
''' Fields in texts: SerialNumberField is the serial number, DateField(format) gives the text of a
''' date field; both are in LockedFields. The database part adds its "[Column]" fields to
''' LockedFields through AddDBLockedFields and resolves them in DBTextPieceNeeded (strKey is the
''' piece's text without the brackets, case kept: AGETextPiece.Key comes lowercased from the
''' StringDictionary) and DBImageNeeded (the Partial Private Subs below; an unimplemented one
''' costs nothing).
''' </remarks>
Partial Public Class ProjectContext

#Region "Partial hooks"

    Partial Private Sub SaveExtraXml(ByVal objWriter As XmlWriter)
    End Sub

    Partial Private Sub LoadExtraXml(ByVal objProjectElement As XmlElement)
    End Sub

    Partial Private Sub AddDBLockedFields(ByVal objFields As StringDictionary)
    End Sub

    Partial Private Sub DBTextPieceNeeded(ByVal objPiece As AGETextPiece, ByVal strKey As String)
    End Sub

    Partial Private Sub DBImageNeeded(ByVal objImage As AGEDrawableDynamicImage)
    End Sub

#End Region

#Region "Cards and page"

    ''' <summary>
    ''' The cards, usable as a BindingSource's list. Adding a card that is already in the list does
    ''' nothing, so a BindingSource may add the card that AddSlaveFormat has just appended.
    ''' </summary>
    Public Class ContextCollection
        Inherits System.ComponentModel.BindingList(Of AGEContext)

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As AGEContext)
            If Contains(item) Then Return
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Private mvar_objPage As AGEContext
    Private mvar_collContext As New ContextCollection

    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Page() As AGEContext
        Get
            Return mvar_objPage
        End Get
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Context() As ContextCollection
        Get
            Return mvar_collContext
        End Get
    End Property

#End Region

#Region "Settings"

    Private mvar_blnIsModel As Boolean
    Private mvar_blnModified As Boolean
    Private mvar_blnWasSaved As Boolean
    Private mvar_blnJustSaved As Boolean
    Private mvar_strDescription As String = ""
    Private mvar_strShortDescription As String = ""
    Private mvar_strModelCode As String = ""
    Private mvar_strModelDescription As String = ""
    Private mvar_intSerialNumberInitialValue As Integer = 1
    Private mvar_intCurrentSerialNumber As Integer = 1
    Private mvar_blnRememberLastSerialNumber As Boolean
    Private mvar_collDateFormats As New List(Of String)

    <Xml.Serialization.XmlIgnore()> _
    Public Property IsModel() As Boolean
        Get
            Return mvar_blnIsModel
        End Get
        Set(ByVal value As Boolean)
            mvar_blnIsModel = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property Modified() As Boolean
        Get
            Return mvar_blnModified
        End Get
        Set(ByVal value As Boolean)
            mvar_blnModified = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property WasSaved() As Boolean
        Get
            Return mvar_blnWasSaved
        End Get
        Set(ByVal value As Boolean)
            mvar_blnWasSaved = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property JustSaved() As Boolean
        Get
            Return mvar_blnJustSaved
        End Get
        Set(ByVal value As Boolean)
            mvar_blnJustSaved = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mvar_strDescription
        End Get
        Set(ByVal value As String)
            mvar_strDescription = value
        End Set
    End Property

    Public Property ShortDescription() As String
        Get
            Return mvar_strShortDescription
        End Get
        Set(ByVal value As String)
            mvar_strShortDescription = value
        End Set
    End Property

    Public Property ModelCode() As String
        Get
            Return mvar_strModelCode
        End Get
        Set(ByVal value As String)
            mvar_strModelCode = value
        End Set
    End Property

    Public Property ModelDescription() As String
        Get
            Return mvar_strModelDescription
        End Get
        Set(ByVal value As String)
            mvar_strModelDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The first serial number printed. Setting it also restarts CurrentSerialNumber.
    ''' </summary>
    Public Property SerialNumberInitialValue() As Integer
        Get
            Return mvar_intSerialNumberInitialValue
        End Get
        Set(ByVal value As Integer)
            mvar_intSerialNumberInitialValue = value
            mvar_intCurrentSerialNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The number the serial number field shows now; printing moves it on label by label.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property CurrentSerialNumber() As Integer
        Get
            Return mvar_intCurrentSerialNumber
        End Get
        Set(ByVal value As Integer)
            mvar_intCurrentSerialNumber = value
        End Set
    End Property

    Public Property RememberLastSerialNumber() As Boolean
        Get
            Return mvar_blnRememberLastSerialNumber
        End Get
        Set(ByVal value As Boolean)
            mvar_blnRememberLastSerialNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The formats of the date fields used in the project, one a line (saved with the project).
    ''' </summary>
    Public Property DateFieldFormats() As String
        Get
            Return String.Join(vbLf, mvar_collDateFormats.ToArray)
        End Get
        Set(ByVal value As String)
            mvar_collDateFormats.Clear()
            If String.IsNullOrEmpty(value) Then Return
            For Each strFormat As String In value.Split(CChar(vbLf))
                If strFormat <> "" AndAlso Not mvar_collDateFormats.Contains(strFormat) Then mvar_collDateFormats.Add(strFormat)
            Next
        End Set
    End Property

#End Region

#Region "Fields"

    Public Const SerialNumberKey As String = "SN"
    Public Const SerialNumberField As String = "[" & SerialNumberKey & "]"
    Public Const DateKeyPrefix As String = "Date:"

    ''' <summary>
    ''' Registers a date field with the given format and returns the text to insert, e.g.
    ''' "[Date:dd/MM/yyyy]".
    ''' </summary>
    Public Function DateField(ByVal strFormat As String) As String
        If Not mvar_collDateFormats.Contains(strFormat) Then mvar_collDateFormats.Add(strFormat)
        mvar_objLockedFields(DateKeyPrefix & strFormat) = "[" & DateKeyPrefix & strFormat & "]"
        Return "[" & DateKeyPrefix & strFormat & "]"
    End Function

    Private mvar_objLockedFields As New StringDictionary

    ''' <summary>
    ''' The fields a text may hold, as key and text: the serial number, the date fields and the
    ''' database columns. It is always the same dictionary, filled again on each read, so the
    ''' editors that hold it see a date field as soon as DateField adds it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property LockedFields() As StringDictionary
        Get
            mvar_objLockedFields.Clear()
            mvar_objLockedFields(SerialNumberKey) = SerialNumberField
            For Each strFormat As String In mvar_collDateFormats
                mvar_objLockedFields(DateKeyPrefix & strFormat) = "[" & DateKeyPrefix & strFormat & "]"
            Next
            AddDBLockedFields(mvar_objLockedFields)
            Return mvar_objLockedFields
        End Get
    End Property

    Private Shared Function FieldKey(ByVal objPiece As AGETextPiece) As String
        Dim strKey As String = objPiece.Text
        If strKey Is Nothing Then strKey = ""
        If strKey.StartsWith("[") AndAlso strKey.EndsWith("]") AndAlso strKey.Length >= 2 Then
            strKey = strKey.Substring(1, strKey.Length - 2)
        End If
        Return strKey
    End Function

    Public Sub TextPieceNeededHandler(ByVal objPiece As AGETextPiece)
        Dim strKey As String = FieldKey(objPiece)
        If strKey.Equals(SerialNumberKey, StringComparison.OrdinalIgnoreCase) Then
            objPiece.DisplayText = CStr(mvar_intCurrentSerialNumber)
        ElseIf strKey.StartsWith(DateKeyPrefix, StringComparison.OrdinalIgnoreCase) Then
            Try
                objPiece.DisplayText = Format(Now, strKey.Substring(DateKeyPrefix.Length))
            Catch ex As Exception
            End Try
        Else
            DBTextPieceNeeded(objPiece, strKey)
        End If
    End Sub

    Public Sub ImageNeededHandler(ByVal sender As AGEDrawableDynamicImageBase)
        If Not TypeOf sender Is AGEDrawableDynamicImage Then Return
        Dim objImage As AGEDrawableDynamicImage = CType(sender, AGEDrawableDynamicImage)
        If objImage.SourceType = SourceTypeEnum.AbsolutePath Then
            ' A copy, so the file isn't kept open; a missing file leaves the frame empty.
            Try
                Using objFile As Image = Image.FromFile(objImage.SourceName)
                    objImage.Image = New Bitmap(objFile)
                End Using
            Catch ex As Exception
                objImage.Image = Nothing
            End Try
        Else
            DBImageNeeded(objImage)
        End If
    End Sub

    Private Sub AttachContext(ByVal objContext As AGEContext)
        AddHandler objContext.TextPieceNeeded, AddressOf TextPieceNeededHandler
        AddHandler objContext.ImageNeeded, AddressOf ImageNeededHandler
    End Sub

#End Region

#Region "Layout"

    Private Shared Sub SetContextSize(ByVal objContext As AGEContext, ByVal enuUnit As AGEContext.MeasurementUnits, ByVal szHI As SizeF)
        objContext.SetMeasurementUnit(enuUnit)
        objContext.SetWorldSize(New SizeF(objContext.HundredthInchToWorld(szHI.Width), objContext.HundredthInchToWorld(szHI.Height)), True)
    End Sub

    Private Shared Sub SetBorder(ByVal objContext As AGEContext, ByVal objBorder As AGEDrawable)
        If objContext.AllObjects.Count > 0 AndAlso CType(objContext.AllObjects(0), AGEDrawable).IsMask AndAlso _
           Not CType(objContext.AllObjects(0), AGEDrawable).Editable Then
            objContext.AllObjects.RemoveAt(0)
        End If
        objContext.AddBorderObject(objBorder)
    End Sub

    ''' <summary>
    ''' Lays out the sheet: every card gets the label size and a new border shape, and the page
    ''' gets one reference to the master card for each label position, row by row. Sizes are in
    ''' hundredths of an inch; enuUnit is the unit shown.
    ''' </summary>
    Public Sub Resize(ByVal objEditor As TorviTix, ByVal szPage As SizeF, ByVal ptOrigin As PointF, ByVal typShape As Type, _
                      ByVal szLabel As SizeF, ByVal sngRoundingRadius As Single, ByVal intCols As Integer, ByVal intRows As Integer, _
                      ByVal sngSpacingX As Single, ByVal sngSpacingY As Single, ByVal enuUnit As AGEContext.MeasurementUnits, _
                      ByVal strMasterName As String, ByVal sngBorderWidth As Single, ByVal blnPrintable As Boolean)
        Dim objBorder As AGEDrawable

        If mvar_collContext.Count = 0 Then
            Dim objMaster As New AGEContext
            objMaster.Identifier = strMasterName
            AttachContext(objMaster)
            mvar_collContext.Add(objMaster)
        End If

        For Each objCard As AGEContext In mvar_collContext
            SetContextSize(objCard, enuUnit, szLabel)
            objBorder = CType(Activator.CreateInstance(typShape), AGEDrawable)
            If TypeOf objBorder Is AGEDrawableRectangle Then CType(objBorder, AGEDrawableRectangle).RoundingRadius = sngRoundingRadius
            objBorder.PenWidth = sngBorderWidth
            objBorder.Printable = blnPrintable
            SetBorder(objCard, objBorder)
        Next

        If mvar_objPage Is Nothing Then
            mvar_objPage = New AGEContext
            mvar_objPage.Identifier = "Page"
            AddHandler mvar_objPage.GroupReferenceResolve, AddressOf Page_GroupReferenceResolve
        End If
        mvar_objPage.SelectedObjects.Clear()
        mvar_objPage.AllObjects.Clear()
        SetContextSize(mvar_objPage, enuUnit, szPage)
        For intRow As Integer = 0 To intRows - 1
            For intCol As Integer = 0 To intCols - 1
                Dim objRef As New AGEDrawableGroupReference
                objRef.MakeSlaveOf(mvar_collContext(0))
                objRef.OffsetX = ptOrigin.X + intCol * (szLabel.Width + sngSpacingX)
                objRef.OffsetY = ptOrigin.Y + intRow * (szLabel.Height + sngSpacingY)
                mvar_objPage.AddGroupReference(objRef)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Turns the sheet by a quarter: page, labels, margins and spacings swap width and height.
    ''' </summary>
    Public Sub Rotate(ByVal objEditor As TorviTix)
        Dim objFirst As AGEDrawableGroupReference = mvar_objPage.AllObjects(0)
        Dim intCols As Integer = 0
        Dim sngSpacingX As Single = 0, sngSpacingY As Single = 0
        For Each objRef As AGEDrawableGroupReference In mvar_objPage.AllObjects
            If objRef.OffsetY <> objFirst.OffsetY Then
                sngSpacingY = objRef.OffsetY - objFirst.OffsetY - objRef.Height
                Exit For
            End If
            If intCols = 1 Then sngSpacingX = objRef.OffsetX - objFirst.OffsetX - objRef.Width
            intCols += 1
        Next
        Dim intRows As Integer = mvar_objPage.AllObjects.Count \ intCols
        Dim objBorder As AGEDrawable = mvar_collContext(0).AllObjects(0)
        Dim sngRadius As Single = 0
        If TypeOf objBorder Is AGEDrawableRectangle Then sngRadius = CType(objBorder, AGEDrawableRectangle).RoundingRadius
        Dim szPage As SizeF = mvar_objPage.HundredthInchSize
        Dim szLabel As SizeF = objFirst.Size
        Resize(objEditor, New SizeF(szPage.Height, szPage.Width), New PointF(objFirst.OffsetY, objFirst.OffsetX), objBorder.GetType, _
               New SizeF(szLabel.Height, szLabel.Width), sngRadius, intRows, intCols, sngSpacingY, sngSpacingX, _
               mvar_objPage.MeasurementUnit, mvar_collContext(0).Identifier, objBorder.PenWidth, objBorder.Printable)
    End Sub

    ''' <summary>
    ''' Adds a card with the master's size, border and settings, named strName and its number.
    ''' </summary>
    Public Sub AddSlaveFormat(ByVal objEditor As TorviTix, ByVal strName As String)
        Dim objMaster As AGEContext = mvar_collContext(0)
        Dim objCard As New AGEContext
        Dim intNumber As Integer = mvar_collContext.Count
        Do
            objCard.Identifier = strName & " " & intNumber
            intNumber += 1
        Loop While FindContext(objCard.Identifier) IsNot Nothing
        SetContextSize(objCard, objMaster.MeasurementUnit, objMaster.HundredthInchSize)
        objCard.BackgroundColor = objMaster.BackgroundColor
        objCard.ShowGrid = objMaster.ShowGrid
        objCard.SnapToGrid = objMaster.SnapToGrid
        objCard.GridStepX = objMaster.GridStepX
        objCard.GridStepY = objMaster.GridStepY
        If objMaster.AllObjects.Count > 0 Then
            SetBorder(objCard, AGEDrawable.LoadFromXmlString(CType(objMaster.AllObjects(0), AGEDrawable).SaveToXmlString))
        End If
        AttachContext(objCard)
        mvar_collContext.Add(objCard)
    End Sub

    Private Function FindContext(ByVal strIdentifier As String) As AGEContext
        For Each objCard As AGEContext In mvar_collContext
            If objCard.Identifier = strIdentifier Then Return objCard
        Next
        Return Nothing
    End Function

    Private Sub Page_GroupReferenceResolve(ByVal objRef As AGEDrawableGroupReference)
        For Each objCard As AGEContext In mvar_collContext
            If objRef.IsSlaveOf(objCard) Then
                Dim sngX As Single = objRef.OffsetX, sngY As Single = objRef.OffsetY
                objRef.MakeSlaveOf(objCard)
                objRef.OffsetX = sngX : objRef.OffsetY = sngY
                Return
            End If
        Next
        objRef.MakeSlaveOf(mvar_collContext(0))
    End Sub

#End Region

#Region "Load/Save"

    Private Shared Function IsSimpleType(ByVal typ As Type) As Boolean
        Return typ.IsPrimitive OrElse typ.IsEnum OrElse typ Is GetType(String) OrElse typ Is GetType(Decimal) OrElse typ Is GetType(Date)
    End Function

    ''' <summary>
    ''' The public read/write properties of simple types that are saved with the project.
    ''' </summary>
    Private Function SavedProperties() As List(Of PropertyInfo)
        Dim collProps As New List(Of PropertyInfo)
        For Each objProp As PropertyInfo In Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If objProp.CanRead AndAlso objProp.CanWrite AndAlso objProp.GetIndexParameters.Length = 0 AndAlso _
               IsSimpleType(objProp.PropertyType) AndAlso _
               Not objProp.IsDefined(GetType(Xml.Serialization.XmlIgnoreAttribute), True) Then
                collProps.Add(objProp)
            End If
        Next
        Return collProps
    End Function

    Public Function SaveToXmlString() As String
        Dim objSB As New System.Text.StringBuilder
        Dim objSettings As New XmlWriterSettings
        objSettings.Indent = True
        objSettings.OmitXmlDeclaration = True
        Using objWriter As XmlWriter = XmlWriter.Create(objSB, objSettings)
            objWriter.WriteStartElement("SoftLabelProject")
            For Each objProp As PropertyInfo In SavedProperties()
                Dim objValue As Object = objProp.GetValue(Me, Nothing)
                If objValue Is Nothing Then Continue For
                objWriter.WriteStartElement("Property")
                objWriter.WriteAttributeString("Name", objProp.Name)
                objWriter.WriteString(Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture))
                objWriter.WriteEndElement()
            Next
            SaveExtraXml(objWriter)
            For Each objCard As AGEContext In mvar_collContext
                objWriter.WriteElementString("Card", objCard.SaveToXmlString)
            Next
            objWriter.WriteElementString("Page", mvar_objPage.SaveToXmlString)
            objWriter.WriteEndElement()
        End Using
        Return objSB.ToString
    End Function

    ''' <summary>
    ''' Builds a project from the XML of SaveToXmlString; Nothing when it can't be read. The editor
    ''' lends its canvas while the cards are built.
    ''' </summary>
    Public Shared Function LoadFromXmlString(ByVal strXml As String, ByVal objEditor As TorviTix, ByVal blnIsModel As Boolean) As ProjectContext
        Dim objDoc As New XmlDocument
        Dim objProject As New ProjectContext
        Dim objProps As New Dictionary(Of String, PropertyInfo)

        objDoc.LoadXml(strXml)
        objProject.IsModel = blnIsModel
        For Each objProp As PropertyInfo In objProject.SavedProperties()
            objProps(objProp.Name) = objProp
        Next

        For Each objNode As XmlNode In objDoc.DocumentElement.ChildNodes
            If Not TypeOf objNode Is XmlElement Then Continue For
            Select Case objNode.Name
                Case "Property"
                    Dim objProp As PropertyInfo = Nothing
                    If objProps.TryGetValue(CType(objNode, XmlElement).GetAttribute("Name"), objProp) Then
                        Try
                            Dim objValue As Object
                            If objProp.PropertyType.IsEnum Then
                                objValue = [Enum].Parse(objProp.PropertyType, objNode.InnerText)
                            Else
                                objValue = Convert.ChangeType(objNode.InnerText, objProp.PropertyType, Globalization.CultureInfo.InvariantCulture)
                            End If
                            objProp.SetValue(objProject, objValue, Nothing)
                        Catch ex As Exception
                        End Try
                    End If
                Case "Card"
                    Dim objCard As New AGEContext
                    objCard.SetTemporaryEditor(objEditor) : objCard.SetLockedFields(objProject.LockedFields)
                    If Not objCard.LoadFromXmlString(objNode.InnerText, False) Then Return Nothing
                    objCard.SetTemporaryEditor(Nothing)
                    objProject.AttachContext(objCard)
                    objProject.mvar_collContext.Add(objCard)
                Case "Page"
                    objProject.mvar_objPage = New AGEContext
                    AddHandler objProject.mvar_objPage.GroupReferenceResolve, AddressOf objProject.Page_GroupReferenceResolve
                    If Not objProject.mvar_objPage.LoadFromXmlString(objNode.InnerText, True) Then Return Nothing
            End Select
        Next
        objProject.LoadExtraXml(objDoc.DocumentElement)

        If objProject.mvar_objPage Is Nothing OrElse objProject.mvar_collContext.Count = 0 Then Return Nothing
        ' The serial number starts again from the saved start value.
        objProject.mvar_intCurrentSerialNumber = objProject.mvar_intSerialNumberInitialValue
        Return objProject
    End Function

#End Region

End Class
