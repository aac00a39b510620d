' The base class of the site's pages: the helpers and work fields their rendering code uses, the
' phrase table, the security stand-in, and the table, field, page, pager and cipher classes.
Public Class AspNetMaker9_Travel_System_Centralized
    Inherits Page
    Implements SessionState.IRequiresSessionState

    ''' <summary>
    ''' RenderRow fills view values only when Table.RowType equals EW_ROWTYPE_VIEW.
    ''' </summary>
    Public Const EW_ROWTYPE_VIEW As Integer = 1
    Public Const EW_ROWTYPE_EDIT As Integer = 3
    Public Const EW_ROWTYPE_SEARCH As Integer = 4

    ''' <summary>
    ''' These are shared, so every page and request uses the same phrase table and security object;
    ''' the master page serializes Language.Phrases into its head.
    ''' </summary>
    Public Shared Language As New cLanguage()
    Public Shared Security As New cSecurity()

    ' Work fields of the rendering code
    Public selwrk As String
    Public emptywrk As Boolean
    Public alwrk As ArrayList
    Public odwrk As Object
    Public sSqlWrk As String
    Public sWhereWrk As String
    Public sLookupTblFilter As String
    ''' <summary>
    ''' Starts empty and, unlike the other work fields, is never Nothing.
    ''' </summary>
    Public gsSearchError As String = ""

    ' One connection a request, opened when first used and closed when the page unloads
    Private _conn As OdbcConnection

    ''' <summary>
    ''' Opens the connection lazily from the ConnectionString app setting on first access; later
    ''' accesses return the same open connection until CloseConn clears it.
    ''' </summary>
    Public ReadOnly Property Conn As OdbcConnection
        Get
            If _conn Is Nothing Then
                _conn = New OdbcConnection(Configuration.ConfigurationManager.AppSettings("ConnectionString"))
                _conn.Open()
            End If
            Return _conn
        End Get
    End Property

    Public Sub CloseConn()
        ' When no connection has been opened, this does nothing, and the next access to Conn opens
        ' a fresh one.
        If _conn IsNot Nothing Then _conn.Close()
        _conn = Nothing
    End Sub

    Protected Overrides Sub OnUnload(e As EventArgs)
        ' Closes the connection before the base unload runs, so no request leaves it open.
        CloseConn()
        MyBase.OnUnload(e)
    End Sub

    ' Makes the page object of a delete page, which then handles the request
    Protected Function NewDeletePage(table As cTable, name As String) As cDeletePage
        ' Page_Main runs inside the factory, so the object returned has already handled the
        ' request and may have redirected.
        NewDeletePage = New cDeletePage(Me, table, name)
        NewDeletePage.Page_Main()
    End Function

    ' A command with one ? parameter a value
    Public Function ew_Command(sql As String, ParamArray values() As Object) As OdbcCommand
        ' ODBC binds ? placeholders by position, so the names p0, p1 and so on only need to be
        ' distinct; a Nothing value is sent as DBNull.
        Dim cmd As New OdbcCommand(sql, Conn)
        For Each v As Object In values
            cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, If(v, DBNull.Value))
        Next
        Return cmd
    End Function

    ' The rows of a lookup query as {value, display text}
    Public Function ew_Rows(sql As String, ParamArray values() As Object) As ArrayList
        Dim rows As New ArrayList()
        Using rdr As OdbcDataReader = ew_Command(sql, values).ExecuteReader()
            While rdr.Read()
                ' Only the first two columns are read, each as a string; a NULL becomes "" because
                ' DBNull converts to an empty string.
                rows.Add(New Object() {Convert.ToString(rdr(0)), Convert.ToString(rdr(1))})
            End While
        End Using
        Return rows
    End Function

    Public Shared Function ew_HtmlEncode(value As Object) As String
        ' Nothing and DBNull encode to "".
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Public Shared Function ew_BtnCaption(caption As String) As String
        Return ew_HtmlEncode(caption)
    End Function

    ' Encodes text for a JavaScript string literal in double quotes
    Public Shared Function ew_JsEncode2(value As Object) As String
        ' The backslash is escaped first so the escapes added after it are not doubled; "<"
        ' becomes \x3c so the value cannot close an inline script tag. For example, a"b becomes
        ' a\"b.
        Return Convert.ToString(value).Replace("\", "\\").Replace("""", "\""").Replace("'", "\'").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace("<", "\x3c")
    End Function

    Public Shared Function ew_SameStr(v1 As Object, v2 As Object) As Boolean
        ' Compares trimmed string forms, so " 1" and the integer 1 are the same.
        Return Convert.ToString(v1).Trim() = Convert.ToString(v2).Trim()
    End Function

    Public Shared Function ew_Empty(value As Object) As Boolean
        ' Nothing, DBNull and "" count as empty; a single space does not.
        Return Convert.ToString(value) = ""
    End Function

    Public Shared Function ew_NotEmpty(value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    Public Shared Function ew_IsArrayList(value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    Public Shared Function ew_ConvertToInt(value As Object) As Integer
        Dim i As Integer
        ' TryParse leaves i at 0 on failure, so text such as "12a" gives 0.
        Integer.TryParse(Convert.ToString(value), i)
        Return i
    End Function

    Public Shared Sub ew_SetAttr(attrs As cAttributes, values As String(,))
        For i As Integer = 0 To values.GetUpperBound(0)
            ' Each row is {name, value}; a later row with the same name overwrites the earlier
            ' one.
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

    ' The phrases of the site, in one table; the master page hands them to the browser's script too
    Public Class cLanguage
        Public ReadOnly Phrases As New Dictionary(Of String, String) From {
            {"AddLink", "Add"}, {"AllRecords", "All"}, {"Delete", "Delete"}, {"DeleteBtn", "Delete"},
            {"DeleteLink", "Delete"}, {"DeleteSuccess", "Delete succeeded"}, {"Edit", "Edit"},
            {"EditBtn", "Save"}, {"EditLink", "Edit"}, {"EnterRequiredField", "Please enter required field"},
            {"EnterSearchCriteria", "Please enter search criteria"},
            {"FieldRequiredIndicator", "<span class=""ewRequired"">&nbsp;*</span>"}, {"GoBack", "Go Back"},
            {"HideHighlight", "Hide highlight"}, {"IncorrectInteger", "Incorrect integer value"},
            {"NoPermission", "You do not have permission to access this page"}, {"NoRecord", "No records found"},
            {"Of", "of"}, {"Page", "Page"}, {"PagerFirst", "First"}, {"PagerLast", "Last"}, {"PagerNext", "Next"},
            {"PagerPrevious", "Previous"}, {"PleaseSelect", "Please select"}, {"PrinterFriendly", "Printer Friendly"}, {"QuickSearchBtn", "Search"},
            {"Record", "Records"}, {"RecordsPerPage", "Records per page"}, {"Search", "Search"},
            {"ShowAll", "Show all"}, {"ShowHighlight", "Show highlight"}, {"TblTypeTABLE", "Table: "},
            {"To", "to"}, {"UpdateSuccess", "Update succeeded"}, {"ViewLink", "View"}}

        Public Function Phrase(id As String) As String
            Dim s As String = Nothing
            ' An unknown id comes back as itself, so Phrase("Foo") gives "Foo".
            Return If(Phrases.TryGetValue(id, s), s, id)
        End Function
    End Class

    ' Stand-in: this part of the program holds no sign-in, so every action is allowed.
    Public Class cSecurity
        Public ReadOnly CanSearch As Boolean = True
        Public ReadOnly CanList As Boolean = True
        Public ReadOnly CanAdd As Boolean = True

        Public Function AllowAdd(tableName As String) As Boolean
            Return True
        End Function
    End Class

    ' HTML attributes, written as name="value" pairs
    Public Class cAttributes
        Inherits Dictionary(Of String, String)

        Public Overrides Function ToString() As String
            Dim s As String = ""
            For Each kv As KeyValuePair(Of String, String) In Me
                ' Pairs whose value is empty or Nothing are left out; values are HTML-encoded,
                ' names are not. Each pair starts with a space so the result can follow a tag name
                ' directly: {class: "a", title: ""} gives ` class="a"`.
                If kv.Value <> "" Then s &= " " & kv.Key & "=""" & ew_HtmlEncode(kv.Value) & """"
            Next
            Return s
        End Function
    End Class

    Public Class cAdvancedSearch
        Public SearchValue As Object = ""
    End Class

    Public Class cField
        ''' <summary>
        ''' Holds the column name that LoadRowValues reads; the caption starts out the same.
        ''' </summary>
        Public ReadOnly FldName As String
        Public FldCaption As String
        Public FldErrMsg As String = ""
        ''' <summary>
        ''' Nothing when the database value is NULL.
        ''' </summary>
        Public CurrentValue As Object
        Public ViewValue As Object
        Public EditValue As Object
        Public Visible As Boolean = True
        Public Sort As String = ""
        Public CustomMsg As String = ""
        Public ReadOnly AdvancedSearch As New cAdvancedSearch()
        Public ReadOnly CellAttrs As New cAttributes(), ViewAttrs As New cAttributes(), EditAttrs As New cAttributes(), LinkAttrs As New cAttributes()

        Public Sub New(name As String)
            FldName = name
            FldCaption = name
        End Sub

        Public ReadOnly Property ListViewValue As String
            Get
                ' An empty value shows as &nbsp; so the cell keeps its shape; the value is written
                ' without encoding, because RenderRow has already encoded it.
                Return If(ew_Empty(ViewValue), "&nbsp;", Convert.ToString(ViewValue))
            End Get
        End Property

        Public ReadOnly Property CellAttributes As String
            Get
                Return CellAttrs.ToString()
            End Get
        End Property

        Public ReadOnly Property ViewAttributes As String
            Get
                Return ViewAttrs.ToString()
            End Get
        End Property

        Public ReadOnly Property EditAttributes As String
            Get
                Return EditAttrs.ToString()
            End Get
        End Property

        Public ReadOnly Property LinkAttributes As String
            Get
                Return LinkAttrs.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Clears all four attribute sets, so attributes from one row do not carry into the next.
        ''' </summary>
        Public Sub ResetAttrs()
            CellAttrs.Clear()
            ViewAttrs.Clear()
            EditAttrs.Clear()
            LinkAttrs.Clear()
        End Sub
    End Class

    ' The tables' base: the table's name and key, its fields and the state of the row being rendered
    Public Class cTable
        ''' <summary>
        ''' Names both the SQL table in SqlFrom and the default return page.
        ''' </summary>
        Public ReadOnly TableVar As String
        Public TableCaption As String
        Public ReadOnly KeyName As String
        Public ReadOnly Fields As New List(Of cField)()
        Public ReturnUrl As String
        Public TableCustomInnerHtml As String = ""
        Public DetailAdd As Boolean
        Public RowType As Integer
        Public CssClass As String = ""
        Public ReadOnly RowAttrs As New cAttributes()

        Public Sub New(name As String, Optional keyName As String = "")
            TableVar = name
            TableCaption = name
            Me.KeyName = keyName
            ' For example, "MailingList" returns to "MailingListlist.aspx".
            ReturnUrl = name & "list.aspx"
        End Sub

        Public ReadOnly Property SqlFrom As String
            Get
                ' For example, [dbo].[MailingList].
                Return "[dbo].[" & TableVar & "]"
            End Get
        End Property

        ' Adds a field of the table; its column is named as the field unless given
        Protected Function NewField(name As String, Optional column As String = Nothing) As cField
            ' The cField gets the column name, so NewField("X", "Y") makes a field whose FldName
            ' is Y; Fields keeps the order in which fields are added.
            Dim fld As New cField(If(column, name))
            Fields.Add(fld)
            Return fld
        End Function

        Public ReadOnly Property RowAttributes As String
            Get
                ' The class attribute comes first, then the RowAttrs pairs.
                Return If(CssClass <> "", " class=""" & CssClass & """", "") & RowAttrs.ToString()
            End Get
        End Property

        Public Sub ResetAttrs()
            ' Resets the row attributes and every field's attributes.
            RowAttrs.Clear()
            For Each fld As cField In Fields
                fld.ResetAttrs()
            Next
        End Sub

        ' Sets what a table shows beyond its plain values, once a row is rendered
        Public Overridable Sub Row_Rendered()
        End Sub
    End Class

    ' The base of the page objects: the page's recordset, its filter, row loading and rendering, and
    ' the messages kept in the session until they are shown
    Public Class cPage
        Public ReadOnly ParentPage As AspNetMaker9_Travel_System_Centralized
        Public ReadOnly Table As cTable
        Public ReadOnly PageObjName As String
        ''' <summary>
        ''' The reader is not closed here.
        ''' </summary>
        Public Recordset As OdbcDataReader
        Public TotalRecs As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' Each ? in Filter is bound from FilterValues in order.
        ''' </summary>
        Public Filter As String = ""
        Public FilterValues As New ArrayList()
        Public OrderBy As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        Public Sub New(page As AspNetMaker9_Travel_System_Centralized, table As cTable, name As String)
            ParentPage = page
            Me.Table = table
            PageObjName = name
        End Sub

        ' Kinds "Success" and "Failure"
        Public Property Message(kind As String) As String
            Get
                ' Kept in the session under keys such as "EW_Success_MESSAGE", so a message set
                ' before a redirect is still there on the next request; a missing message reads as
                ' "".
                Return Convert.ToString(ParentPage.Session("EW_" & kind & "_MESSAGE"))
            End Get
            Set(value As String)
                ParentPage.Session("EW_" & kind & "_MESSAGE") = value
            End Set
        End Property

        Public Sub ShowMessage()
            For Each kind As String In {"Success", "Failure"}
                ' Each message is written once and then cleared, so a reload does not show it
                ' again.
                If Message(kind) <> "" Then
                    ' Written without encoding; DeleteRows encodes exception text itself before
                    ' storing it.
                    ParentPage.Response.Write("<p class=""ewMessage ew" & kind & """>" & Message(kind) & "</p>")
                    Message(kind) = ""
                End If
            Next
        End Sub

        Public Sub ShowPageHeader()
            If PageHeader <> "" Then ParentPage.Response.Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        Public Sub ShowPageFooter()
            If PageFooter <> "" Then ParentPage.Response.Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        Protected ReadOnly Property Where As String
            Get
                ' Gives "" when there is no filter, so the SELECT and DELETE statements run over
                ' the whole table.
                Return If(Filter <> "", " WHERE " & Filter, "")
            End Get
        End Property

        ' Counts the records of the filter into TotalRecs and opens a reader over them
        Public Function LoadRecordset() As OdbcDataReader
            ' Both commands bind the same filter values. OrderBy is appended right after the WHERE
            ' text, so it must carry its own leading space and ORDER BY.
            TotalRecs = CInt(ParentPage.ew_Command("SELECT COUNT(*) FROM " & Table.SqlFrom & Where, FilterValues.ToArray()).ExecuteScalar())
            Return ParentPage.ew_Command("SELECT * FROM " & Table.SqlFrom & Where & OrderBy, FilterValues.ToArray()).ExecuteReader()
        End Function

        ' Filters by the values of the table's key
        Public Sub SetKeyFilter(keys As IList)
            ' For example, keys {"5", "7"} on a key named ID give "[ID] IN (?,?)", with the keys
            ' as the values.
            Filter = "[" & Table.KeyName & "] IN (" & String.Join(",", Enumerable.Repeat("?", keys.Count)) & ")"
            FilterValues = New ArrayList(keys)
        End Sub

        Public Sub LoadRowValues(rs As OdbcDataReader)
            For Each fld As cField In Table.Fields
                ' Reads each field by its column name, so every field's column must be in the
                ' SELECT * result.
                Dim v As Object = rs(fld.FldName)
                fld.CurrentValue = If(IsDBNull(v), Nothing, v)
            Next
        End Sub

        Public Overridable Sub RenderRow()
            If Table.RowType = EW_ROWTYPE_VIEW Then
                For Each fld As cField In Table.Fields
                    ' Encodes every field's value for view rows; Row_Rendered runs afterwards so a
                    ' table's override can replace view values and attributes.
                    fld.ViewValue = ew_HtmlEncode(fld.CurrentValue)
                Next
            End If
            Table.Row_Rendered()
        End Sub

        Public Sub Page_Terminate(Optional url As String = "")
            ' An empty url leaves the request running; otherwise the connection is closed before
            ' the redirect.
            If url = "" Then Return
            ParentPage.CloseConn()
            ParentPage.Response.Redirect(url)
        End Sub
    End Class

    ' The delete pages: they show the records whose keys come in the query (the key by name, or one
    ' key_m a record), and delete them on the post of their form
    Public Class cDeletePage
        Inherits cPage
        Public RecKeys As New ArrayList()

        Public Sub New(page As AspNetMaker9_Travel_System_Centralized, table As cTable, name As String)
            MyBase.New(page, table, name)
        End Sub

        Public Sub Page_Main()
            Dim req As HttpRequest = ParentPage.Request
            ' The key by name is read from the query string only, for example ?MailingListID=5;
            ' key_m is read from Params, so it may come from the query or the posted form, one
            ' value for each record.
            Dim keys As String() = If(req.QueryString.GetValues(Table.KeyName), req.Params.GetValues("key_m"))
            ' With no keys at all, the request goes back to the table's list.
            If keys Is Nothing Then Page_Terminate(Table.ReturnUrl)
            RecKeys.AddRange(keys)
            SetKeyFilter(RecKeys)
            ' Deletes only when the form posts a_delete=D. On success, the message waits in the
            ' session for the list page; on failure, the page goes on to show the records together
            ' with the Failure message.
            If req.Form("a_delete") = "D" AndAlso DeleteRows() Then
                Message("Success") = Language.Phrase("DeleteSuccess")
                Page_Terminate(Table.ReturnUrl)
            End If
        End Sub

        ' Deletes the filter's records; with none, or on an error, keeps the failure message
        Public Function DeleteRows() As Boolean
            Try
                ' Uses the same filter and values as the records shown; any count above zero
                ' counts as success, even when it is fewer than the keys given.
                If ParentPage.ew_Command("DELETE FROM " & Table.SqlFrom & Where, FilterValues.ToArray()).ExecuteNonQuery() > 0 Then Return True
                Message("Failure") = Language.Phrase("NoRecord")
            Catch ex As OdbcException
                Message("Failure") = ew_HtmlEncode(ex.Message)
            End Try
            Return False
        End Function
    End Class

    ' The pager of a list: first, previous, next and last, from the start record, the page size and
    ' the record count
    Public Class cPrevNextPager
        Public Class cPagerItem
            Public Start As Integer
            Public Enabled As Boolean
        End Class

        Public ReadOnly FirstButton As New cPagerItem(), PrevButton As New cPagerItem(), NextButton As New cPagerItem(), LastButton As New cPagerItem()
        Public ReadOnly CurrentPage, PageCount, FromIndex, ToIndex, RecordCount As Integer

        Public Sub New(startRec As Integer, pageSize As Integer, recordCount As Integer)
            ' A page size of zero or less puts all records on one page.
            If pageSize <= 0 Then pageSize = Math.Max(recordCount, 1)
            Me.RecordCount = recordCount
            ' For startRec 21, pageSize 10 and 45 records: page 3 of 5, records 21 to 30, Previous
            ' starts at 11, Next at 31 (enabled), and Last at 41 (enabled). With 0 records, -1 \
            ' 10 is 0, so PageCount is 1.
            CurrentPage = (startRec - 1) \ pageSize + 1
            PageCount = (recordCount - 1) \ pageSize + 1
            FromIndex = startRec
            ToIndex = Math.Min(startRec + pageSize - 1, recordCount)
            FirstButton.Start = 1
            PrevButton.Start = Math.Max(startRec - pageSize, 1)
            NextButton.Start = startRec + pageSize
            LastButton.Start = (PageCount - 1) * pageSize + 1
            FirstButton.Enabled = startRec > 1
            PrevButton.Enabled = startRec > 1
            NextButton.Enabled = NextButton.Start <= recordCount
            LastButton.Enabled = startRec < LastButton.Start
        End Sub
    End Class

    ' The TEA cipher (64-bit blocks, 128-bit key, 32 rounds); the text comes out in URL-safe Base64
    Public Class cTEA
        ''' <summary>
        ''' Added to the running sum once every round.
        ''' </summary>
        Private Const Delta As UInteger = &H9E3779B9UI

        Private Shared Function Add(a As UInteger, b As UInteger) As UInteger
            ' Widening to ULong and masking wraps the result modulo 2^32 without raising Visual
            ' Basic's overflow check.
            Return CUInt((CULng(a) + b) And &HFFFFFFFFUL)
        End Function

        Private Shared Function Subtract(a As UInteger, b As UInteger) As UInteger
            ' Adding 2^32 before subtracting keeps the ULong from going below zero; the mask then
            ' wraps the result.
            Return CUInt((CULng(a) + &H100000000UL - b) And &HFFFFFFFFUL)
        End Function

        Private Shared Function Mix(v As UInteger, sum As UInteger, k1 As UInteger, k2 As UInteger) As UInteger
            ' Shifts on UInteger are logical, and bits shifted past 32 are dropped.
            Return Add(v << 4, k1) Xor Add(v, sum) Xor Add(v >> 5, k2)
        End Function

        ' The key's first 16 UTF-8 bytes, zero-padded, as four words
        Private Shared Function KeyWords(key As String) As UInteger()
            Dim b(15) As Byte
            Dim kb As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
            ' A key longer than 16 bytes is cut; a shorter one leaves zeros. The words follow the
            ' machine's byte order, as BitConverter does.
            Array.Copy(kb, b, Math.Min(kb.Length, 16))
            Return {BitConverter.ToUInt32(b, 0), BitConverter.ToUInt32(b, 4), BitConverter.ToUInt32(b, 8), BitConverter.ToUInt32(b, 12)}
        End Function

        ' Each 8-byte block of data in place, forward or back
        Private Shared Sub Blocks(data As Byte(), key As String, forward As Boolean)
            Dim k As UInteger() = KeyWords(key)
            ' Only whole 8-byte blocks are processed; Encrypt always produces whole blocks.
            For i As Integer = 0 To data.Length - 8 Step 8
                Dim v0 As UInteger = BitConverter.ToUInt32(data, i), v1 As UInteger = BitConverter.ToUInt32(data, i + 4)
                If forward Then
                    Dim sum As UInteger = 0
                    For r As Integer = 1 To 32
                        sum = Add(sum, Delta)
                        v0 = Add(v0, Mix(v1, sum, k(0), k(1)))
                        v1 = Add(v1, Mix(v0, sum, k(2), k(3)))
                    Next
                Else
                    ' Starts from the sum that 32 forward rounds end with, then undoes the rounds
                    ' in reverse order: v1 first, then v0, then the sum.
                    Dim sum As UInteger = &HC6EF3720UI
                    For r As Integer = 1 To 32
                        v1 = Subtract(v1, Mix(v0, sum, k(2), k(3)))
                        v0 = Subtract(v0, Mix(v1, sum, k(0), k(1)))
                        sum = Subtract(sum, Delta)
                    Next
                End If
                BitConverter.GetBytes(v0).CopyTo(data, i)
                BitConverter.GetBytes(v1).CopyTo(data, i + 4)
            Next
        End Sub

        ' The text's length in 4 bytes, then its UTF-8 bytes, zero-padded to whole blocks
        Public Shared Function Encrypt(text As String, key As String) As String
            Dim tb As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
            ' The smallest multiple of 8 that holds the 4-byte length plus the text: 5 bytes of
            ' text give 16, and 4 bytes give 8.
            Dim data(((tb.Length + 11) \ 8) * 8 - 1) As Byte
            BitConverter.GetBytes(tb.Length).CopyTo(data, 0)
            tb.CopyTo(data, 4)
            Blocks(data, key, True)
            ' Sixteen bytes give 24 Base64 characters; removing "==" leaves 22.
            Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        End Function

        Public Shared Function Decrypt(text As String, key As String) As String
            Dim s As String = text.Replace("-"c, "+"c).Replace("_"c, "/"c)
            ' Pads back to a multiple of 4 with "=", so 22 characters become 24 again.
            Dim data As Byte() = Convert.FromBase64String(s.PadRight(((s.Length + 3) \ 4) * 4, "="c))
            Blocks(data, key, False)
            ' Reads exactly the stored length from byte 4 on, so the zero padding is ignored.
            Return System.Text.Encoding.UTF8.GetString(data, 4, BitConverter.ToInt32(data, 0))
        End Function
    End Class
End Class
