' Hosts an editor control that joins a process-wide list while loaded, links itself to an
' AGEContext through its Context property, and shows an About dialog once per process when first
' loaded in a designer. TorviTixSerializer saves an AGEContext to XML and restores it from XML. On
' save, its properties read the context. On load, most attribute setters write into the context
' directly, while the unit and page size are held in fields and applied once deserialization ends.
' Both directions share one serializer built from an extendable list of drawable types, so new
' types must be registered before the first save or load.
Imports Syrivik.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' A user control whose registration in AllEditors lasts from its Load event until its window
''' handle is destroyed.
''' </summary>
<ToolboxBitmap(GetType(TorviTix), "TorviTix.bmp")> _
Public Class TorviTix

    ''' <summary>
    ''' Shared by every TorviTix in the process.
    ''' </summary>
    Public Shared AllEditors As New ArrayList
    ''' <summary>
    ''' One flag for the whole process, so the About dialog appears for the first instance loaded in
    ''' design mode and never again.
    ''' </summary>
    Private Shared svar_blnAboutDisplayed As Boolean = False

    ''' <summary>
    ''' A hidden text control the editor owns, created and configured in the constructor rather than
    ''' in InitializeComponent.
    ''' </summary>
    Friend TextRenderer As AGETextRenderer

    ''' <summary>
    ''' Fills a modal AboutBox with the product name and version and a longer description text, then
    ''' disposes it once the user closes it.
    ''' </summary>
    Public Sub About()
        Dim objAbout As AboutBox
        Dim strVersion As String = Me.ProductVersion
        Dim strMessage As String
        strMessage = "TorviTix  -  Version " & strVersion
        strMessage &= vbCrLf & vbCrLf & "An advanced .NET 2.0 component developed by:" & vbCrLf & vbCrLf & "Example Software" & vbCrLf & "Sample Street, 1" & vbCrLf & "00000 Sample City" & vbCrLf & "Italy" & vbCrLf & vbCrLf & "Internet site: http://www.vendor.example" & vbCrLf & "E-mail: info@vendor.example"
        objAbout = New AboutBox
        objAbout.Text = String.Format("About {0}", Me.ProductName)
        objAbout.LabelProductName.Text = Me.ProductName
        objAbout.LabelVersion.Text = String.Format("Version {0}", strVersion)
        objAbout.LabelCopyright.Text = "Copyright © Example Software 2006"
        objAbout.LinkLabelURL.Text = "http://www.vendor.example"
        objAbout.TextBoxDescription.Text = strMessage
        objAbout.ShowDialog()
        objAbout.Dispose()
    End Sub

    ''' <summary>
    ''' Undoes the Add done in TorviTix_Load, so the shared list does not keep controls whose window
    ''' is gone.
    ''' </summary>
    Private Sub TorviTix_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        AllEditors.Remove(Me)
    End Sub

    Private mvar_objContext As AGEContext
    ''' <summary>
    ''' Keeps the link two-way: the old context is detached with SetControl(Nothing) and the new one
    ''' is attached with SetControl(Me).
    ''' </summary>
    Public Property Context() As AGEContext
        Get
            Return mvar_objContext
        End Get
        Set(ByVal objNewValue As AGEContext)
            ' Assigning the same context again returns early, so SetControl is not called twice
            ' for it.
            If mvar_objContext Is objNewValue Then Return

            If Not (mvar_objContext Is Nothing) Then
                'remove the previous control
                mvar_objContext.SetControl(Nothing)
            End If

            'set the new context
            mvar_objContext = objNewValue

            If Not (mvar_objContext Is Nothing) Then
                'set the new control
                mvar_objContext.SetControl(Me)
            End If
        End Set
    End Property

    Private Sub TorviTix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Uses the overloaded DesignMode below, not the base flag, to decide whether the control
        ' is hosted in a designer.
        If Not svar_blnAboutDisplayed AndAlso DesignMode Then
            About()
            svar_blnAboutDisplayed = True
        End If
        ' Registration happens on every load, in design mode or at run time.
        AllEditors.Add(Me)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.TextRenderer = New AGETextRenderer
        '
        'TextRenderer
        '
        TextRenderer.BorderStyle = System.Windows.Forms.BorderStyle.None
        ' The renderer's position and size are set here, but Visible is False, so it never shows
        ' on screen.
        TextRenderer.Location = New System.Drawing.Point(17, 16)
        TextRenderer.Margin = New System.Windows.Forms.Padding(0)
        TextRenderer.Name = "TextRenderer"
        TextRenderer.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        TextRenderer.Size = New System.Drawing.Size(74, 71)
        TextRenderer.Text = ""
        TextRenderer.Visible = False

    End Sub   'New

    ''' <summary>
    ''' Shadows the base property: the base flag is checked first, then the control's site and each
    ''' site reached through Component.Site. If any of them reports design mode, the result is True.
    ''' If following a site throws, the search stops and False is returned.
    ''' </summary>
    Protected Overloads ReadOnly Property DesignMode() As Boolean
        Get
            If MyBase.DesignMode Then
                Return True
            End If
            Dim objSite As ISite = Me.Site
            While (objSite IsNot Nothing)
                If objSite.DesignMode Then
                    Return True
                End If
                Try
                    objSite = objSite.Component.Site
                Catch ex As Exception
                    Exit While
                End Try
            End While
            Return False
        End Get
    End Property

End Class

''' <summary>
''' Acts as the XML root element; each public property maps to an attribute or element of the saved
''' document and forwards to or buffers for the target AGEContext.
''' </summary>
<Serializable()> _
Public Class TorviTixSerializer

    ''' <summary>
    ''' One value for the whole process, so it holds the target of the most recent load, and each
    ''' new instance built by the parameterless constructor picks it up.
    ''' </summary>
    Private Shared mvar_objTargetToUnserialize As AGEContext    'the target to be used instead of Me.Target when re-constructing
    Private mvar_objTarget As AGEContext            'the context to be serialized (the source or the destination)
    ''' <summary>
    ''' The fields marked temp receive values only during deserialization; LoadFromXmlString reads
    ''' them from the restored instance.
    ''' </summary>
    Private mvar_enuMeasurementUnit As AGEContext.MeasurementUnits = AGEContext.MeasurementUnits.Undefined 'temp
    Private mvar_strMeasurementUnitSymbol As String 'temp
    Private mvar_dblWorldToHundredthInch As Double  'temp
    Private mvar_sngWorldWidth As Single            'temp
    Private mvar_sngWorldHeight As Single           'temp
    ''' <summary>
    ''' The 12 built-in drawable types that may appear in Objects; AddManagedDrawableClass appends
    ''' to this array.
    ''' </summary>
    Friend Shared svar_typClassesToSerialize() As Type = {GetType(AGEDrawable), _
        GetType(AGEDrawableSegment), GetType(AGEDrawablePolyline), GetType(AGEDrawableRectangle), _
        GetType(AGEDrawableEllipse), GetType(AGEDrawableText), GetType(AGEDrawableCurvedText), _
        GetType(AGEDrawableBarcode), GetType(AGEDrawableImage), GetType(AGEDrawableDynamicImage), _
        GetType(AGEDrawableGroup), GetType(AGEDrawableGroupReference)}
    ''' <summary>
    ''' Cache filled on first use by the private CreateOverrideSerializer, so the type list at that
    ''' moment is fixed for the rest of the process.
    ''' </summary>
    Private Shared svar_objOverrideSerializer As XmlSerializer = Nothing

    Public Shared WriteOnly Property TargetToUnserialize() As AGEContext
        Set(ByVal objValue As AGEContext)
            mvar_objTargetToUnserialize = objValue
        End Set
    End Property

    ''' <summary>
    ''' Used by XmlSerializer, which cannot pass a target, so the shared TargetToUnserialize
    ''' supplies it.
    ''' </summary>
    Public Sub New()
        mvar_objTarget = mvar_objTargetToUnserialize
    End Sub

    Public Sub New(ByVal objTarget As AGEContext)
        mvar_objTarget = objTarget
    End Sub

    ''' <summary>
    ''' Read-only, so on load XmlSerializer adds each restored drawable to the target's AllObjects
    ''' list rather than replacing it; with no target it returns Nothing and no elements are
    ''' written.
    ''' </summary>
    <XmlElement(GetType(AGEDrawable))> Public ReadOnly Property Objects() As ArrayList
        Get
            If mvar_objTarget Is Nothing Then
                Return Nothing
            Else
                Return mvar_objTarget.AllObjects
            End If
        End Get
    End Property

    ''' <summary>
    ''' Excluded from XML; BackColorArgb carries the color instead.
    ''' </summary>
    <XmlIgnore()> Public Property BackColor() As Color
        Get
            Return mvar_objTarget.BackgroundColor
        End Get
        Set(ByVal objValue As Color)
            mvar_objTarget.BackgroundColor = objValue
        End Set
    End Property

    ''' <summary>
    ''' Round-trips the color as a 32-bit ARGB integer including alpha; for example opaque white is
    ''' saved as -1.
    ''' </summary>
    <XmlAttribute("BackColor")> Public Property BackColorArgb() As Integer   'because System.Color is not serializable
        Get
            Return BackColor.ToArgb
        End Get
        Set(ByVal objValue As Integer)
            BackColor = Color.FromArgb(objValue)
        End Set
    End Property

#Region " Saving methods "

    ''' <summary>
    ''' Returns False for types not derived from AGEDrawable, including AGEDrawable itself since
    ''' IsSubclassOf excludes the type. A type already listed returns True without growing the
    ''' array.
    ''' </summary>
    Public Shared Function AddManagedDrawableClass(ByVal typNewClass As Type) As Boolean
        'adds a new class to the svar_typClassesToSerialize collection
        If Not (typNewClass.IsSubclassOf(GetType(AGEDrawable))) Then Return False
        'search for the type
        For Each typToserialize As Type In svar_typClassesToSerialize
            If typToserialize.Equals(typNewClass) Then Return True
        Next
        Dim intClassesToSerializeCount As Integer = svar_typClassesToSerialize.Length
        ' ReDim to upper bound equal to the old length adds one slot: with 12 types, the upper
        ' bound becomes 12, the length 13, and the new type lands at index 12.
        ReDim Preserve svar_typClassesToSerialize(intClassesToSerializeCount) 'length+1-1
        svar_typClassesToSerialize(intClassesToSerializeCount) = typNewClass
        Return True
    End Function

    ''' <summary>
    ''' The override replaces the XmlElement attribute on Objects with one element attribute per
    ''' listed type, so each drawable is written under its own type's element name and can be read
    ''' back as that type.
    ''' </summary>
    Public Shared Function CreateOverrideSerializer(ByVal typTarget As Type) As XmlSerializer
        Dim objAttributes As New XmlAttributes
        Dim objAttributeOverrides As New XmlAttributeOverrides
        'set the SerializeAs attribute for the Objects property
        For Each typToserialize As Type In svar_typClassesToSerialize
            Dim objSerializeAs As New XmlElementAttribute(typToserialize)
            objAttributes.XmlElements.Add(objSerializeAs)
        Next
        'apply the overrides to the target type
        objAttributeOverrides.Add(GetType(TorviTixSerializer), "Objects", objAttributes)
        'deserialize
        Return New XmlSerializer(typTarget, objAttributeOverrides)
    End Function

    ''' <summary>
    ''' Builds the root serializer on first call and returns the cached instance afterwards.
    ''' </summary>
    Private Shared Function CreateOverrideSerializer() As XmlSerializer
        If svar_objOverrideSerializer Is Nothing Then
            svar_objOverrideSerializer = CreateOverrideSerializer(GetType(TorviTixSerializer))
        End If
        Return svar_objOverrideSerializer
    End Function
    Friend Function SaveToXmlString() As String
        'this function will serialize the current object to a System.IO.StringWriter
        'and return the result from System.IO.StringWriter.toString()
        Try
            Dim xmlSerializer As XmlSerializer = CreateOverrideSerializer()
            Dim sw As New StringWriter()
            ' Serializing Me calls every property getter, so the target must be set.
            xmlSerializer.Serialize(sw, Me)
            sw.Close()
            Return sw.ToString               'Return xml string
        Catch ex As Exception
            ' Failures return an empty string; the message boxes appear only when a debugger is
            ' attached.
            If Diagnostics.Debugger.IsAttached Then
                If MessageBox.Show(ex.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    MessageBox.Show(IIf(ex.InnerException Is Nothing, ex, ex.InnerException).ToString, "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            Return ""
        End Try
    End Function

#End Region

#Region " Loading methods "

    ''' <summary>
    ''' Returns True on success and False on any exception; attributes already applied to the
    ''' context before a failure stay applied.
    ''' </summary>
    Friend Function LoadFromXmlString(ByVal strXml As String) As Boolean
        'this function will restore the current object from a xml string
        Try
            ' Deserialize the object
            Dim xmlSerializer As XmlSerializer = CreateOverrideSerializer()
            Dim sr As New StringReader(strXml)
            Dim objRestoredObject As TorviTixSerializer
            ' XmlSerializer builds a new TorviTixSerializer through the parameterless
            ' constructor, so the shared target must be set first. The attribute setters then
            ' write straight into this context. Without this line they would write into
            ' whatever target the previous load left behind, or fail on Nothing.
            mvar_objTargetToUnserialize = mvar_objTarget
            objRestoredObject = DirectCast(xmlSerializer.Deserialize(sr), TorviTixSerializer)
            sr.Close()
            ' The unit and the page size (saved in millimeters) were read into the restored
            ' object; they are applied to the context here.
            With objRestoredObject
                ' The unit, symbol and world-to-hundredth-inch ratio are applied together from the
                ' restored instance, because their setters only buffered them.
                mvar_objTarget.SetMeasurementUnit(.mvar_enuMeasurementUnit, .mvar_strMeasurementUnitSymbol, .mvar_dblWorldToHundredthInch)
                ' The page size was saved in millimeters; it is converted to hundredths of an inch
                ' and divided by the context's ratio, read after SetMeasurementUnit has run. For
                ' example, 393.7 hundredths divided by a ratio of 3.937 gives a world width of
                ' 100.
                mvar_objTarget.SetWorldSize(New SizeF( _
                    AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, .mvar_sngWorldWidth) / mvar_objTarget.mvar_dblWorldToHundredthInch, _
                    AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, .mvar_sngWorldHeight) / mvar_objTarget.mvar_dblWorldToHundredthInch))
            End With
            'done
            Return True
        Catch ex As Exception
            If Diagnostics.Debugger.IsAttached Then
                If MessageBox.Show(ex.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    MessageBox.Show(IIf(ex.InnerException Is Nothing, ex, ex.InnerException).ToString, "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' The attribute properties from here to ShowGrid, GridStepX, GridStepY and SnapToGrid forward
    ''' both ways to the target, so on load they change the context as soon as each attribute is
    ''' read.
    ''' </summary>
    <XmlAttribute()> _
    Public Property Identifier() As String
        Get
            Return mvar_objTarget.Identifier
        End Get
        Set(ByVal Value As String)
            mvar_objTarget.Identifier = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property ShowWorkAreaBorder() As Boolean
        Get
            Return mvar_objTarget.ShowWorkAreaBorder
        End Get
        Set(ByVal Value As Boolean)
            mvar_objTarget.ShowWorkAreaBorder = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property ShowPanelBorder() As Boolean
        Get
            Return mvar_objTarget.ShowPanelBorder
        End Get
        Set(ByVal Value As Boolean)
            mvar_objTarget.ShowPanelBorder = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property ShowGrid() As Boolean
        Get
            Return mvar_objTarget.ShowGrid
        End Get
        Set(ByVal Value As Boolean)
            mvar_objTarget.ShowGrid = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property GridStepX() As Single
        Get
            Return mvar_objTarget.GridStepX
        End Get
        Set(ByVal Value As Single)
            mvar_objTarget.GridStepX = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property GridStepY() As Single
        Get
            Return mvar_objTarget.GridStepY
        End Get
        Set(ByVal Value As Single)
            mvar_objTarget.GridStepY = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property SnapToGrid() As Boolean
        Get
            Return mvar_objTarget.SnapToGrid
        End Get
        Set(ByVal Value As Boolean)
            mvar_objTarget.SnapToGrid = Value
        End Set
    End Property

    ''' <summary>
    ''' On save the target's unit is written as an integer, but on load the value goes only into the
    ''' buffer field, for LoadFromXmlString to apply.
    ''' </summary>
    <XmlAttribute()> _
    Public Property MeasurementUnit() As Integer
        Get
            Return mvar_objTarget.MeasurementUnit
        End Get
        Set(ByVal Value As Integer)
            mvar_enuMeasurementUnit = CType(Value, AGEContext.MeasurementUnits)
        End Set
    End Property

    <XmlAttribute()> _
    Public Property MeasurementUnitSymbol() As String
        Get
            Return mvar_objTarget.MeasurementUnitSymbol
        End Get
        Set(ByVal Value As String)
            mvar_strMeasurementUnitSymbol = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the target's Friend ratio field directly on save and buffers the loaded value like the
    ''' unit.
    ''' </summary>
    <XmlAttribute()> _
    Public Property WorldToHundredthInch() As Double
        Get
            Return mvar_objTarget.mvar_dblWorldToHundredthInch
        End Get
        Set(ByVal Value As Double)
            mvar_dblWorldToHundredthInch = Value
        End Set
    End Property

    ''' <summary>
    ''' Saved in millimeters whatever the context's unit, which is why loading converts from
    ''' millimeters.
    ''' </summary>
    <XmlAttribute()> _
    Public Property WorldWidth() As Single
        Get
            Return mvar_objTarget.WorldSize(AGEContext.AssignableMeasurementUnits.Millimeters).Width
        End Get
        Set(ByVal Value As Single)
            mvar_sngWorldWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Buffered like WorldWidth; both are combined into one SetWorldSize call after
    ''' deserialization.
    ''' </summary>
    <XmlAttribute()> _
    Public Property WorldHeight() As Single
        Get
            Return mvar_objTarget.WorldSize(AGEContext.AssignableMeasurementUnits.Millimeters).Height
        End Get
        Set(ByVal Value As Single)
            mvar_sngWorldHeight = Value
        End Set
    End Property

End Class
