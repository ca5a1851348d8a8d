Imports System.Collections.Specialized
Imports System.Data.Odbc
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Resources

''' <summary>
''' The database link of the project: the rows of an ODBC table (through a DSN), with a filter and
''' an order, and the current record, whose values fill the "[Column]" fields of the texts and the
''' dynamic images.
''' </summary>
Partial Public Class ProjectContext

    Private mvar_blnUseDBLink As Boolean
    Private mvar_strDBLinkDSN As String = ""
    Private mvar_strDBLinkTableName As String = ""
    Private mvar_strDBLinkFilter As String = ""
    Private mvar_strDBLinkOrderBy As String = ""
    Private mvar_strDBLinkFilterComposition As String = ""
    Private mvar_intDBLinkCurrentRecord As Integer = 0
    ' The rows read by the last DBLinkRefresh; read once on first use after a load.
    Private mvar_objDBLinkData As DataTable
    Private mvar_blnDBLinkRead As Boolean = False

#Region "Settings"

    Public Property UseDBLink() As Boolean
        Get
            Return mvar_blnUseDBLink
        End Get
        Set(ByVal value As Boolean)
            mvar_blnUseDBLink = value
        End Set
    End Property

    Public Property DBLinkDSN() As String
        Get
            Return mvar_strDBLinkDSN
        End Get
        Set(ByVal value As String)
            mvar_strDBLinkDSN = value
        End Set
    End Property

    Public Property DBLinkTableName() As String
        Get
            Return mvar_strDBLinkTableName
        End Get
        Set(ByVal value As String)
            mvar_strDBLinkTableName = value
        End Set
    End Property

    ''' <summary>
    ''' The WHERE text. When it is the SqlUsed of a composed DBLinkFilterComposition, the query takes
    ''' the composition's operands as parameters; otherwise the text is used as given.
    ''' </summary>
    Public Property DBLinkFilter() As String
        Get
            Return mvar_strDBLinkFilter
        End Get
        Set(ByVal value As String)
            mvar_strDBLinkFilter = value
        End Set
    End Property

    Public Property DBLinkOrderBy() As String
        Get
            Return mvar_strDBLinkOrderBy
        End Get
        Set(ByVal value As String)
            mvar_strDBLinkOrderBy = value
        End Set
    End Property

    ''' <summary>
    ''' The SqlFilter of the filter, as XML (SqlFilter.SaveToXmlString).
    ''' </summary>
    Public Property DBLinkFilterComposition() As String
        Get
            Return mvar_strDBLinkFilterComposition
        End Get
        Set(ByVal value As String)
            mvar_strDBLinkFilterComposition = value
        End Set
    End Property

    ''' <summary>
    ''' The index of the current record in DBLinkDataRows.
    ''' </summary>
    Public Property DBLinkCurrentRecord() As Integer
        Get
            Return mvar_intDBLinkCurrentRecord
        End Get
        Set(ByVal value As Integer)
            mvar_intDBLinkCurrentRecord = value
        End Set
    End Property

#End Region

#Region "Data"

    Private Function DBLinkData() As DataTable
        If mvar_blnUseDBLink AndAlso Not mvar_blnDBLinkRead Then DBLinkRefresh()
        If Not mvar_blnUseDBLink Then Return Nothing
        Return mvar_objDBLinkData
    End Function

    ''' <summary>
    ''' The columns of the linked table; Nothing without a link.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property DBLinkDataColumns() As DataColumnCollection
        Get
            Dim objData As DataTable = DBLinkData()
            If objData Is Nothing Then Return Nothing
            Return objData.Columns
        End Get
    End Property

    ''' <summary>
    ''' The rows that the filter lets through, in the order asked for.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property DBLinkDataRows() As DataRow()
        Get
            Dim objData As DataTable = DBLinkData()
            If objData Is Nothing Then Return New DataRow() {}
            Return objData.Select()
        End Get
    End Property

    Private Function DBLinkCurrentRow() As DataRow
        Dim arrRows As DataRow() = DBLinkDataRows
        If mvar_intDBLinkCurrentRecord < 0 OrElse mvar_intDBLinkCurrentRecord >= arrRows.Length Then Return Nothing
        Return arrRows(mvar_intDBLinkCurrentRecord)
    End Function

    Private Function DBLinkConnectionString() As String
        Dim objCSB As New OdbcConnectionStringBuilder
        objCSB.Dsn = mvar_strDBLinkDSN
        objCSB("Trusted_Connection") = "yes"
        Return objCSB.ConnectionString
    End Function

    ''' <summary>
    ''' Reads the rows of the table again, with the filter and the order. If the query fails, the
    ''' user is told why and the columns alone are read, so that the filter can be put right.
    ''' </summary>
    Public Sub DBLinkRefresh()
        mvar_blnDBLinkRead = True
        Dim objOld As DataTable = mvar_objDBLinkData
        mvar_objDBLinkData = Nothing
        If Not mvar_blnUseDBLink Then Return

        ' With the database forced off, only the CD keys' query can be read.
        Dim strFrom As String = mvar_strDBLinkTableName
        If My.Settings.ForceDisableDB Then strFrom = "(" & My.MySettings.const_ForcedDisableDBQuery & ") AS T"

        Dim strSql As String = "SELECT * FROM " & strFrom
        Dim colParameters As New List(Of Object)
        Dim objFilter As SqlFilter = SqlFilter.LoadFromXmlString(mvar_strDBLinkFilterComposition)
        If objFilter IsNot Nothing AndAlso objFilter.Usage = SqlFilter.SqlFilterUsage.Composed AndAlso _
           objFilter.Rows.Count > 0 AndAlso objFilter.SqlUsed = mvar_strDBLinkFilter Then
            strSql &= " WHERE " & objFilter.ComposeSql(If(objOld Is Nothing, Nothing, objOld.Columns), colParameters)
        ElseIf Not String.IsNullOrEmpty(Trim(mvar_strDBLinkFilter)) Then
            strSql &= " WHERE " & mvar_strDBLinkFilter
        End If
        If Not String.IsNullOrEmpty(Trim(mvar_strDBLinkOrderBy)) Then strSql &= " ORDER BY " & mvar_strDBLinkOrderBy

        Using objConn As New OdbcConnection(DBLinkConnectionString())
            Try
                objConn.Open()
                Dim objCmd As New OdbcCommand(strSql, objConn)
                For Each objValue As Object In colParameters
                    objCmd.Parameters.AddWithValue("@p" & objCmd.Parameters.Count, objValue)
                Next
                Dim objData As New DataTable(mvar_strDBLinkTableName)
                Dim objAdapter As New OdbcDataAdapter(objCmd)
                objAdapter.Fill(objData)
                mvar_objDBLinkData = objData
            Catch ex As Exception
                Try
                    Dim objData As New DataTable(mvar_strDBLinkTableName)
                    Dim objAdapter As New OdbcDataAdapter("SELECT * FROM " & strFrom, objConn)
                    objAdapter.FillSchema(objData, SchemaType.Source)
                    mvar_objDBLinkData = objData
                Catch
                End Try
                Dim strMessage As String = ex.Message
                ' Only the first line of the driver's message.
                If strMessage.IndexOf(vbCr) > 0 Then strMessage = strMessage.Substring(0, strMessage.IndexOf(vbCr))
                MsgBox(ResourceManager.Translate("DB_CannotConnect", "Impossibile collegarsi al Database o alla Tabella") & "." & vbCrLf & vbCrLf & strMessage, MsgBoxStyle.Exclamation)
            End Try
        End Using

        ' The current record stays, within the rows that are there now.
        Dim intCount As Integer = DBLinkDataRows.Length
        If mvar_intDBLinkCurrentRecord >= intCount Then mvar_intDBLinkCurrentRecord = intCount - 1
        If mvar_intDBLinkCurrentRecord < 0 Then mvar_intDBLinkCurrentRecord = 0
    End Sub

    ''' <summary>
    ''' After a change of filter or order: the rows are read again from the first one.
    ''' </summary>
    Public Sub DBLinkFiltersChanged()
        mvar_intDBLinkCurrentRecord = 0
        DBLinkRefresh()
    End Sub

#End Region

#Region "Navigation"

    ''' <summary>
    ''' True at the first record, and when there is none.
    ''' </summary>
    Public Function DBLinkBOF() As Boolean
        Return DBLinkDataRows.Length = 0 OrElse mvar_intDBLinkCurrentRecord <= 0
    End Function

    ''' <summary>
    ''' True at the last record, and when there is none.
    ''' </summary>
    Public Function DBLinkEOF() As Boolean
        Return mvar_intDBLinkCurrentRecord >= DBLinkDataRows.Length - 1
    End Function

    Public Sub MoveFirst()
        mvar_intDBLinkCurrentRecord = 0
    End Sub

    Public Sub MovePrevious()
        If Not DBLinkBOF() Then mvar_intDBLinkCurrentRecord -= 1
    End Sub

    Public Sub MoveNext()
        If Not DBLinkEOF() Then mvar_intDBLinkCurrentRecord += 1
    End Sub

    Public Sub MoveLast()
        mvar_intDBLinkCurrentRecord = Math.Max(DBLinkDataRows.Length - 1, 0)
    End Sub

#End Region

#Region "Fields and images"

    Private Sub AddDBLockedFields(ByVal objFields As StringDictionary)
        Dim collColumns As DataColumnCollection = DBLinkDataColumns
        If collColumns Is Nothing Then Return
        For Each objColumn As DataColumn In collColumns
            If Not (objColumn.DataType.IsArray Or objColumn.DataType.IsCOMObject) Then
                objFields(objColumn.ColumnName) = "[" & objColumn.ColumnName & "]"
            End If
        Next
    End Sub

    Private Sub DBTextPieceNeeded(ByVal objPiece As AGETextPiece, ByVal strKey As String)
        Dim objRow As DataRow = DBLinkCurrentRow()
        If objRow Is Nothing OrElse Not objRow.Table.Columns.Contains(strKey) Then Return
        Dim objValue As Object = objRow(strKey)
        If TypeOf objValue Is Date AndAlso CDate(objValue).TimeOfDay = TimeSpan.Zero Then
            objPiece.DisplayText = CDate(objValue).ToShortDateString
        Else
            objPiece.DisplayText = Convert.ToString(objValue)
        End If
    End Sub

    ''' <summary>
    ''' The image of the current record: from the file whose path is in the column SourceName, or
    ''' from the bytes of the column SourceName past SourceOffset. Without one the frame is empty.
    ''' </summary>
    Private Sub DBImageNeeded(ByVal objImage As AGEDrawableDynamicImage)
        objImage.Image = Nothing
        Dim objRow As DataRow = DBLinkCurrentRow()
        If objRow Is Nothing Then Return
        Try
            Dim objValue As Object = objRow(objImage.SourceName)
            Select Case objImage.SourceType
                Case SourceTypeEnum.DBPath
                    Using objFile As Image = Image.FromFile(CStr(objValue))
                        objImage.Image = New Bitmap(objFile)
                    End Using
                Case SourceTypeEnum.Blob
                    Dim arrBytes As Byte() = CType(objValue, Byte())
                    Using objStream As New IO.MemoryStream(arrBytes, objImage.SourceOffset, arrBytes.Length - objImage.SourceOffset)
                        Using objBlob As Image = Image.FromStream(objStream)
                            objImage.Image = New Bitmap(objBlob)
                        End Using
                    End Using
            End Select
        Catch ex As Exception
            objImage.Image = Nothing
        End Try
    End Sub

#End Region

End Class
