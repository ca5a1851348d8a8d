Imports System.Data.Odbc
Imports Syrivik.Windows.Forms.AGE
Imports SoftLabel
Imports Xunit

''' <summary>
''' The database link against the server and the DSN "SoftLabel" that .ci/setup-odbc.sh makes: the
''' table labels (code, name, price, madeon, imagepath, photo: 4 rows) and the table cdkeys. They run
''' alone, as one of them closes the message box that the program shows.
''' </summary>
<Collection("Database")>
Public Class DatabaseTests

    ''' <summary>
    ''' The data source name used both by the project link and by the direct ODBC connection in the
    ''' CD key test.
    ''' </summary>
    Private Const DSN As String = "SoftLabel"

    ''' <summary>
    ''' Sets the source, table and order, then turns the link on and refreshes, which loads the rows
    ''' and columns.
    ''' </summary>
    Private Shared Function LinkedProject(ByVal strTable As String, ByVal strOrderBy As String) As ProjectContext
        Dim objProject As New ProjectContext
        objProject.DBLinkDSN = DSN
        objProject.DBLinkTableName = strTable
        objProject.DBLinkOrderBy = strOrderBy
        objProject.UseDBLink = True
        objProject.DBLinkRefresh()
        Return objProject
    End Function

    ''' <summary>
    ''' Passes a piece holding the field token through the project's own handler, as the editor does
    ''' when drawing. DisplayText then holds that field's value in the current record.
    ''' </summary>
    Private Shared Function FieldText(ByVal objProject As ProjectContext, ByVal strField As String) As String
        Dim objPiece As New AGETextPiece(strField, SystemFonts.DefaultFont, Color.Black)
        objPiece.Locked = True
        objProject.TextPieceNeededHandler(objPiece)
        Return objPiece.DisplayText
    End Function

    Private Shared Function Names(ByVal objProject As ProjectContext) As String()
        ' The name column of every loaded row, in loaded order, so filter and order results can be
        ' compared as arrays.
        Return objProject.DBLinkDataRows.Select(Function(r) CStr(r("name"))).ToArray
    End Function

    <Fact>
    Public Sub NavigatorMovesThroughTheRecordsAndFieldsShowTheirValues()
        ' Ordered by code, the four rows are Apples, Pears, Plums and then the fourth, at indexes
        ' 0 to 3.
        Dim objProject As ProjectContext = LinkedProject("labels", "code")
        ' Each column maps to its bracketed token.
        Assert.Equal("[name]", objProject.LockedFields("name"))
        Assert.True(objProject.DBLinkBOF())

        Assert.Equal("Apples", FieldText(objProject, "[name]"))
        objProject.MoveNext()
        Assert.Equal("Pears", FieldText(objProject, "[name]"))
        Assert.Equal("2.25", FieldText(objProject, "[price]"))
        ' MoveLast reaches index 3 and sets EOF. A further MoveNext stays at 3, so MovePrevious
        ' then gives index 2, Plums.
        objProject.MoveLast()
        Assert.True(objProject.DBLinkEOF())
        Assert.Equal("O'Brien Figs", FieldText(objProject, "[name]"))
        objProject.MoveNext()
        Assert.Equal(3, objProject.DBLinkCurrentRecord)
        objProject.MovePrevious()
        Assert.Equal("Plums", FieldText(objProject, "[name]"))
        objProject.MoveFirst()
        Assert.Equal("Apples", FieldText(objProject, "[name]"))
    End Sub

    <Fact>
    Public Sub LinkIsSavedWithTheProjectAndReadAgainWhenOpened()
        Dim objEditor As New TorviTix
        Dim blnStandard As Boolean
        ' Models are looked up in the test's own directory, where the A4-24 model must be.
        Global.SoftLabel.My.MySettings.Default.ModelsDirectory = AppDomain.CurrentDomain.BaseDirectory
        ModelsManager.Init()
        Dim objProject As ProjectContext = ProjectContext.LoadFromXmlString(ModelsManager.GetXmlRepresentation("A4-24", blnStandard), objEditor, False)
        objProject.DBLinkDSN = DSN
        objProject.DBLinkTableName = "labels"
        ' Descending order reverses the rows to the fourth, Plums, Pears, Apples. MoveNext goes to
        ' index 1, Plums.
        objProject.DBLinkOrderBy = "code DESC"
        objProject.UseDBLink = True
        objProject.DBLinkRefresh()
        objProject.MoveNext()

        ' The loaded project still shows Plums, so saving and loading keep the link, its order and
        ' the current record, and its columns are read again.
        Dim objLoaded As ProjectContext = ProjectContext.LoadFromXmlString(objProject.SaveToXmlString, objEditor, False)
        Assert.True(objLoaded.UseDBLink)
        Assert.Equal("Plums", FieldText(objLoaded, "[name]"))
        Assert.True(objLoaded.LockedFields.ContainsKey("madeon"))
    End Sub

    <Fact>
    Public Sub ComposedFilterTakesItsOperandsAsParametersWithTheOrder()
        Dim objProject As ProjectContext = LinkedProject("labels", "")
        Dim objFilter As New SqlFilter
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlNoOp, "price", SqlFilterRow.SqlFilterOperator.GT, "2"))
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlOr, "name", SqlFilterRow.SqlFilterOperator.Eq, "O'Brien Figs"))
        ' The price is written unquoted and the name quoted, with its apostrophe doubled as SQL
        ' text requires.
        objFilter.SqlUsed = objFilter.ComposeSql(objProject.DBLinkDataColumns)
        Assert.Equal("price > 2 OR name = 'O''Brien Figs'", objFilter.SqlUsed)

        ' Both the rows, as XML, and the SQL they produce are stored on the project.
        objProject.DBLinkFilterComposition = objFilter.SaveToXmlString
        objProject.DBLinkFilter = objFilter.SqlUsed
        objProject.DBLinkOrderBy = "price DESC"
        ' The current record is moved to the last one first, so the check below shows that
        ' changing the filters goes back to the first record.
        objProject.MoveLast()
        objProject.DBLinkFiltersChanged()
        ' The filter drops Apples, the only row whose price isn't above 2 (Pears has 2.25). Price
        ' DESC gives the remaining three in this order.
        Assert.Equal({"O'Brien Figs", "Plums", "Pears"}, Names(objProject))
        Assert.Equal(0, objProject.DBLinkCurrentRecord)

        ' Free text is the query's WHERE as it is written.
        objProject.DBLinkFilter = "code < 3"
        ' The price DESC order still applies with the new filter, so Pears comes before Apples.
        objProject.DBLinkFiltersChanged()
        Assert.Equal({"Pears", "Apples"}, Names(objProject))
    End Sub

    <Fact>
    Public Sub DynamicImagesLoadFromAPathColumnAndFromABlobPastItsOffset()
        Dim objProject As ProjectContext = LinkedProject("labels", "code")
        Dim objImage As New AGEDrawableDynamicImage
        ' The image is read from the photo column, starting 81 bytes into the value.
        objImage.SourceType = SourceTypeEnum.Blob
        objImage.SourceName = "photo"
        objImage.SourceOffset = 81
        objProject.ImageNeededHandler(objImage)
        Assert.NotNull(objImage.Image)

        ' The same object is reused with the path column of the current record.
        objImage.SourceType = SourceTypeEnum.DBPath
        objImage.SourceName = "imagepath"
        objProject.ImageNeededHandler(objImage)
        Assert.NotNull(objImage.Image)

        ' The last record has neither.
        objProject.MoveLast()
        ' The image goes back to Nothing rather than keeping the one loaded for the first record.
        objProject.ImageNeededHandler(objImage)
        Assert.Null(objImage.Image)
    End Sub

    <Fact>
    Public Sub BadFilterIsReportedAndKeepsTheColumns()
        Dim objProject As New ProjectContext
        objProject.DBLinkDSN = DSN
        objProject.DBLinkTableName = "labels"
        objProject.DBLinkFilter = "nosuchcolumn = 1"
        objProject.UseDBLink = True

        Dim strShown As String = Nothing
        ' The message box is modal, so DBLinkRefresh doesn't return until the box closes. The
        ' timer's Tick still runs in the box's message loop: every 200 ms it looks for a form
        ' whose type name contains "MessageBox", keeps its caption, closes it and stops.
        Dim objTimer As New Timer
        objTimer.Interval = 200
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms
                                          If Not objForm.GetType.FullName.Contains("MessageBox") Then Continue For
                                          strShown = objForm.Text
                                          objForm.Close()
                                          objTimer.Stop()
                                          Exit For
                                      Next
                                  End Sub
        objTimer.Start()
        objProject.DBLinkRefresh()
        objTimer.Dispose()

        ' A caption means an error was shown. The rows are empty while the columns stay, and an
        ' empty table counts as EOF.
        Assert.NotNull(strShown)
        Assert.Empty(objProject.DBLinkDataRows)
        Assert.True(objProject.DBLinkDataColumns.Contains("name"), "the columns stay, so the filter can be set right")
        Assert.True(objProject.DBLinkEOF())
    End Sub

    <Fact>
    Public Sub FilterCompositionRoundTripsAndBadXmlGivesNothing()
        Dim objFilter As New SqlFilter
        objFilter.Usage = SqlFilter.SqlFilterUsage.Free
        objFilter.SqlUsed = "a = 1"
        ' The NotNull row needs no value, so Nothing is passed.
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlNoOp, "a", SqlFilterRow.SqlFilterOperator.NotNull, Nothing))
        Dim objBack As SqlFilter = SqlFilter.LoadFromXmlString(objFilter.SaveToXmlString)
        Assert.Equal(SqlFilter.SqlFilterUsage.Free, objBack.Usage)
        ' Composing needs no column list here. The text comes from the rows, not from SqlUsed.
        Assert.Equal("a IS NOT NULL", objBack.ComposeSql(Nothing))
        ' Malformed XML and an empty string give Nothing instead of an exception.
        Assert.Null(SqlFilter.LoadFromXmlString("<nothing"))
        Assert.Null(SqlFilter.LoadFromXmlString(""))
    End Sub

    <Fact>
    Public Sub ComposingWithAHalfFilledRowStillGivesTheText()
        ' The filter dialog composes while a new row has no column yet.
        Dim objTable As New DataTable
        objTable.Columns.Add("price", GetType(Decimal))
        Dim objFilter As New SqlFilter
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlNoOp, "price", SqlFilterRow.SqlFilterOperator.GT, "1"))
        ' The second row has a concatenation but no column, operator or value yet. Composing must
        ' still return the first row's text followed by AND.
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlAnd, Nothing, SqlFilterRow.SqlFilterOperator.SqlNoOp, Nothing))
        Assert.StartsWith("price > 1 AND ", objFilter.ComposeSql(objTable.Columns))
    End Sub

    <Fact>
    Public Sub FilterAndOrderDialogs_ReopenedAndClosedWithOK_KeepTheirTexts()
        Dim objTable As New DataTable
        objTable.Columns.Add("price", GetType(Decimal))
        objTable.Columns.Add("name", GetType(String))
        Dim objFilter As New SqlFilter
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlNoOp, "price", SqlFilterRow.SqlFilterOperator.GT, "2"))
        objFilter.Rows.Add(New SqlFilterRow(SqlFilterRow.SqlFilterConcatenation.SqlAnd, "name", SqlFilterRow.SqlFilterOperator.NotEq, "D'Arcy Lemons"))
        objFilter.SqlUsed = objFilter.ComposeSql(objTable.Columns)
        Dim strSql As String = objFilter.SqlUsed

        Using objDialog As New SqlFilterDialog
            ' The dialog is closed with OK as soon as it is shown, so Manage returns True with no
            ' user.
            AddHandler objDialog.Shown, Sub() objDialog.OK_Button.PerformClick()
            Assert.True(objDialog.Manage(objFilter, objTable.Columns))
        End Using
        ' Reopening the dialog and closing it with OK leaves the SQL and both rows as they were.
        Assert.Equal(strSql, objFilter.SqlUsed)
        Assert.Equal(2, objFilter.Rows.Count)

        Dim strOrder As String = "name DESC, price"
        Dim strShown As String = Nothing
        Using objDialog As New SqlOrderDialog
            AddHandler objDialog.Shown, Sub()
                                            strShown = objDialog.txtSql.Text
                                            objDialog.OK_Button.PerformClick()
                                        End Sub
            ' strOrder is shown in the SQL box and is unchanged after OK.
            Assert.True(objDialog.Manage(strOrder, objTable.Columns))
        End Using
        Assert.Equal("name DESC, price", strShown)
        Assert.Equal("name DESC, price", strOrder)

        ' With no order yet, the grid holds only its new-row line, so OK isn't refused.
        Dim intRows As Integer = -1
        Using objDialog As New SqlOrderDialog
            AddHandler objDialog.Shown, Sub()
                                            ' Read as soon as the dialog shows; Cancel then closes
                                            ' it.
                                            intRows = objDialog.TheGrid.RowCount
                                            objDialog.Cancel_Button.PerformClick()
                                        End Sub
            objDialog.Manage("", objTable.Columns)
        End Using
        Assert.Equal(1, intRows)
    End Sub

    <Fact>
    Public Sub CreatedCDKeysAreWrittenAndDecodeBack()
        Dim objProject As ProjectContext = LinkedProject("cdkeys", "")
        ' Version 3.4 as major and minor bytes, which decode as 3 * 256 + 4 = 772.
        Dim bytMajor As Byte = 3, bytMinor As Byte = 4
        Dim uintLastOld As UInt32 = 0

        Dim objDialog As New CDKeyCreateDialog
        AddHandler objDialog.Shown, Sub()
                                        objDialog.txtDistributorCode.Text = "TEST"
                                        objDialog.updwNumKeys.Value = 3
                                        objDialog.OK_Button.PerformClick()
                                    End Sub
        ' Manage returns True when OK has created the keys in the linked table.
        Assert.True(objDialog.Manage(objProject, bytMajor, bytMinor, uintLastOld))

        Dim collKeys As New List(Of String)
        Using objConn As New OdbcConnection("Dsn=" & DSN)
            objConn.Open()
            ' ODBC parameters are positional: the names @v and @s aren't matched, so the
            ' parameters must be added in the order of the question marks.
            Dim objCmd As New OdbcCommand("SELECT CDKey, SerialNumber FROM cdkeys WHERE ProductVersion = ? AND SerialNumber > ? ORDER BY SerialNumber", objConn)
            objCmd.Parameters.AddWithValue("@v", "3.4")
            objCmd.Parameters.AddWithValue("@s", CInt(uintLastOld))
            Using objReader As OdbcDataReader = objCmd.ExecuteReader
                While objReader.Read
                    Dim strProduct As String = "", ushoVersion As UShort, bytLevel As Byte, strDistributor As String = "", uintSerial As UInteger
                    ' Each stored key must decode to the product, the 3.4 version, the distributor
                    ' typed and the serial stored beside it.
                    Assert.True(Global.SoftLabel.My.MyApplication.DecodeCDKey(CStr(objReader(0)), strProduct, ushoVersion, bytLevel, strDistributor, uintSerial))
                    Assert.Equal("PL01", strProduct)
                    Assert.Equal(CUShort(3 * 256 + 4), ushoVersion)
                    Assert.Equal("TEST", strDistributor)
                    Assert.Equal(CUInt(objReader(1)), uintSerial)
                    collKeys.Add(CStr(objReader(0)))
                End While
            End Using
        End Using
        ' Three keys were asked for, so three rows lie above uintLastOld.
        Assert.Equal(3, collKeys.Count)
    End Sub

End Class

''' <summary>
''' DisableParallelization also keeps the Database collection from running alongside any other
''' collection, as the message box closer looks at every open form.
''' </summary>
<CollectionDefinition("Database", DisableParallelization:=True)>
Public Class DatabaseCollection
End Class
