Imports System.Web
Imports System.Web.UI

' The code-behind of the CompanyBranch list page
Public Class CompanyBranchlist
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' The one table object for this request. The list object, the header and row rendering, and
    ''' the export checks all read and change its fields and per-row values, so a field set in
    ''' Page_Main, such as Sort or Export, is what the render code sees later.
    ''' </summary>
    Public CompanyBranch As New cCompanyBranch()
    ''' <summary>
    ''' Used only for the DetailAdd flag and the caption. Together with Security.AllowAdd, the flag
    ''' decides whether an add link carrying "?showdetail=CompanyBranchDictionary" is written in the
    ''' grid panels.
    ''' </summary>
    Public CompanyBranchDictionary As New cTable("CompanyBranchDictionary") With {.DetailAdd = True}
    ''' <summary>
    ''' The same role as the dictionary table above, for the
    ''' "?showdetail=CompanyBranchContactDictionary" add link.
    ''' </summary>
    Public CompanyBranchContactDictionary As New cTable("CompanyBranchContactDictionary") With {.DetailAdd = True}
    ''' <summary>
    ''' Stays Nothing until OnLoad runs, so any code that uses it must run after OnLoad. The render
    ''' delegate uses it for the recordset, paging counters, pager and list options.
    ''' </summary>
    Public CompanyBranch_list As cCompanyBranch_list

    ''' <summary>
    ''' Runs the base load first, then builds the list over this page and the shared table, then
    ''' calls Page_Main. Page_Main sets Export, the page size, the sort and the filter from the
    ''' query string and session. The render method later loads the recordset and pages through it,
    ''' so it depends on those values already being in place.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        CompanyBranch_list = New cCompanyBranch_list(Me, CompanyBranch)
        CompanyBranch_list.Page_Main()
    End Sub

    ''' <summary>
    ''' Table object for the branch list. The base constructor gets the table name "CompanyBranch"
    ''' and the key field "CompanyBranchID". The key is the value placed in the view, edit and
    ''' delete links.
    ''' </summary>
    Public Class cCompanyBranch
        Inherits cTable
        ''' <summary>
        ''' Each field is created through NewField with the exact column name. Page_Main matches the
        ''' saved sort field against these names, and the search filter and lookups put FldName
        ''' inside square brackets in SQL text, so a rename here changes the SQL too.
        ''' </summary>
        Public ReadOnly CompanyBranchID As cField = NewField("CompanyBranchID")
        Public ReadOnly CompanyID As cField = NewField("CompanyID")
        Public ReadOnly CountryID As cField = NewField("CountryID")
        Public ReadOnly CityID As cField = NewField("CityID")
        Public ReadOnly Name_Unused As cField = NewField("Name_Unused")
        Public ReadOnly Show As cField = NewField("Show")
        Public ReadOnly Sort As cField = NewField("Sort")
        ''' <summary>
        ''' Filled from the "export" query value in Page_Main. An empty string means the normal
        ''' interactive page. Any other value, such as "print" from the printer-friendly link, hides
        ''' the search panel, the pager panels, the add links and the per-row links, and leaves the
        ''' column headers unsortable.
        ''' </summary>
        Public Export As String = ""
        ''' <summary>
        ''' With this True and Export non-empty, the render method skips SetUpStartRec and sets
        ''' StopRec to TotalRecs, so an export shows every matching record starting from the first.
        ''' </summary>
        Public ReadOnly ExportAll As Boolean = True
        ''' <summary>
        ''' Read-only and left empty, so each comparison of it with "" holds and the gridadd and
        ''' gridedit tests compare against an empty string.
        ''' </summary>
        Public ReadOnly CurrentAction As String = ""
        ''' <summary>
        ''' Rows per page. -1 stands for the ALL choice. Page_Main sets it on every request, from
        ''' the session (default 20) or from a new RecPerPage query value.
        ''' </summary>
        Public RecordsPerPage As Integer
        Public ReadOnly AllowAddDeleteRow As Boolean = True
        ''' <summary>
        ''' Never assigned, so it keeps the Integer default of 0. It is only read when a grid has no
        ''' rows and AllowAddDeleteRow is False.
        ''' </summary>
        Public ReadOnly GridAddRowCount As Integer
        ''' <summary>
        ''' CSS class wrapped around a searched column's value in view rows. The same name is handed
        ''' to the client ew_ToggleHighlight call behind the Hide Highlight link, so the two must
        ''' match.
        ''' </summary>
        Public ReadOnly HighlightName As String = "CompanyBranch_Highlight"
        ''' <summary>
        ''' Relative address of the add page. It is used as it stands for the plain add link, and
        ''' with "?showdetail=" plus a detail table name for the master/detail add links.
        ''' </summary>
        Public ReadOnly AddUrl As String = "CompanyBranchadd.aspx"

        Public Sub New()
            ' The key field name given here is the field whose current value RenderRowOptions puts
            ' in each row's links.
            MyBase.New("CompanyBranch", "CompanyBranchID")
        End Sub

        ' The column header's link: it sorts by the field, and the other way when sorted by it already
        Public Function SortUrl(fld As cField) As String
            ' The URL carries only the field name. Whether the next click gives ASC or DESC is
            ' decided on the server in Page_Main from the session. An empty result while exporting
            ' makes the header code write a plain caption cell with no click handler.
            Return If(Export = "", "CompanyBranchlist.aspx?order=" & fld.FldName, "")
        End Function
    End Class

    ' Options written in a line (export) or in cells on the left of each row (view, edit, delete)
    Public Class cListOptions
        ''' <summary>
        ''' HTML snippets, one per option. ListOptions is cleared and refilled for every row by
        ''' RenderListOptions. ExportOptions is filled once in Page_Main, and only when not
        ''' exporting.
        ''' </summary>
        Public ReadOnly Items As New List(Of String)()

        ''' <summary>
        ''' Writes straight to the current HTTP response. The pos argument chooses the layout. With
        ''' pos "" the items are written inline, each followed by two non-breaking spaces. The
        ''' "header" part writes one blank cell per item. Any other part writes each item in its own
        ''' nowrap cell.
        ''' </summary>
        Public Sub Render(part As String, Optional pos As String = "")
            ' The grid calls Render with both "left" and "right". Returning here for "right" keeps
            ' the option cells on the left only, and header and body stay in step because both
            ' pass through this same test.
            If pos = "right" Then Return
            For Each body As String In Items
                ' The export links beside the page title use this inline form.
                If pos = "" Then
                    HttpContext.Current.Response.Write(body & "&nbsp;&nbsp;")
                ElseIf part = "header" Then
                    ' One empty header cell per item. The header then has as many option cells as
                    ' each body row, provided RenderListOptions has filled the list before the
                    ' header is drawn.
                    HttpContext.Current.Response.Write("<td>&nbsp;</td>")
                Else
                    HttpContext.Current.Response.Write("<td style=""white-space: nowrap;"">" & body & "</td>")
                End If
            Next
        End Sub
    End Class

    ' The list: search, sort, page and page size, kept in the session; the printer-friendly export
    Public Class cCompanyBranch_list
        Inherits cPage
        ''' <summary>
        ''' The same object as the page's CompanyBranch field. Sort, Export, RecordsPerPage and the
        ''' row values written here are seen by the render code.
        ''' </summary>
        Private ReadOnly CompanyBranch As cCompanyBranch
        ''' <summary>
        ''' Holds CompanyID, CountryID and CityID in that order. That order fixes the order of the
        ''' AND terms and of the FilterValues in Page_Main. Each field's saved search value sits in
        ''' session state under "x_" plus its name.
        ''' </summary>
        Private ReadOnly SearchFields As cField()
        ''' <summary>
        ''' StartRec is the 1-based number of the first record shown, and StopRec the number of the
        ''' last record read. DisplayRecs is the page size, replaced by TotalRecs when ALL is
        ''' chosen. RowCnt counts rows written on this page. KeyCount copies RowCnt for each row.
        ''' </summary>
        Public StartRec, DisplayRecs, StopRec, RowCnt, KeyCount As Integer
        ''' <summary>
        ''' Created on first use by the upper pager panel from StartRec, DisplayRecs and TotalRecs.
        ''' The lower panel reuses it because both test for Nothing first.
        ''' </summary>
        Public Pager As cPrevNextPager
        ''' <summary>
        ''' The joined search condition, such as "[CountryID] = ? AND [CityID] = ?". It is empty
        ''' when no search value is saved. The render code reads it to decide whether to offer Hide
        ''' Highlight.
        ''' </summary>
        Public SearchWhere As String = ""
        ''' <summary>
        ''' Ends in "?" so callers can append one parameter directly: "start=N" from the pager
        ''' buttons, "cmd=reset" from Show All, and "export=print" from the export link.
        ''' </summary>
        Public ReadOnly PageUrl As String = "CompanyBranchlist.aspx?"
        Public ReadOnly ListOptions As New cListOptions(), ExportOptions As New cListOptions()
        ''' <summary>
        ''' Set when the search is applied or reset, or when the page size changes. Page_Main then
        ''' stores start "1", and SetUpStartRec ignores a pageno value, so the new result set opens
        ''' at its first page.
        ''' </summary>
        Private StartReset As Boolean

        Public Sub New(page As AspNetMaker9_Travel_System_Centralized, table As cCompanyBranch)
            MyBase.New(page, table, "CompanyBranch_list")
            CompanyBranch = table
            ' Only these three fields take part in searching, highlighting and the name lookups in
            ' RenderRow. Adding a field here adds it to all three.
            SearchFields = {table.CompanyID, table.CountryID, table.CityID}
        End Sub

        Public ReadOnly Property AddUrl As String
            Get
                Return CompanyBranch.AddUrl
            End Get
        End Property

        ''' <summary>
        ''' Returns RowCnt, the row's position on the current page. The row loop copies it into
        ''' KeyCount.
        ''' </summary>
        Public ReadOnly Property RowIndex As Integer
            Get
                Return RowCnt
            End Get
        End Property

        ' The list's state in the session
        Private Property State(name As String) As String
            Get
                Return Convert.ToString(ParentPage.Session("CompanyBranch_" & name))
            End Get
            Set(value As String)
                ParentPage.Session("CompanyBranch_" & name) = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the request in a fixed order. First the export flag, then search apply or reset,
        ''' then the page size. Only then can the start record be reset, and after that the sort
        ''' toggle and the filter are applied. The start reset must come after the page-size check,
        ''' because that check can also set StartReset.
        ''' </summary>
        Public Sub Page_Main()
            Dim query As Specialized.NameValueCollection = ParentPage.Request.QueryString
            ' Convert.ToString turns a missing "export" value into "", so a plain request counts
            ' as interactive.
            CompanyBranch.Export = Convert.ToString(query("export"))
            ' Both commands copy every x_ query value into the session. The Show All link sends
            ' only cmd=reset and no x_ values, so all three saved search values become empty.
            ' Reset also clears the saved sort field, which leaves OrderBy unset below.
            If query("cmd") = "reset" OrElse query("cmd") = "search" Then
                For Each fld As cField In SearchFields
                    State("x_" & fld.FldName) = query("x_" & fld.FldName)
                Next
                If query("cmd") = "reset" Then State("SortField") = ""
                StartReset = True
            End If
            ' The saved page size, or 20 when none is saved. Because the page size lives in the
            ' session, it persists across requests until a new RecPerPage value arrives.
            CompanyBranch.RecordsPerPage = If(State("RecPerPage") = "", 20, ew_ConvertToInt(State("RecPerPage")))
            ' "ALL" becomes -1. Any other value goes through ew_ConvertToInt, and a result of 0 is
            ' treated below as "no new page size requested".
            Dim recPerPage As Integer = If(query("RecPerPage") = "ALL", -1, ew_ConvertToInt(query("RecPerPage")))
            ' A change applies only when the value differs from the current one. Example: the
            ' session holds "50" and the query has RecPerPage=100, so RecordsPerPage becomes 100,
            ' the session stores "100" and the start goes back to 1. Sending 100 again changes
            ' nothing and keeps the current page.
            If recPerPage <> 0 AndAlso recPerPage <> CompanyBranch.RecordsPerPage Then
                CompanyBranch.RecordsPerPage = recPerPage
                State("RecPerPage") = recPerPage
                StartReset = True
            End If
            ' DisplayRecs is -1 for ALL here. The render method replaces a value of 0 or less with
            ' TotalRecs before paging.
            DisplayRecs = CompanyBranch.RecordsPerPage
            If StartReset Then State("start") = "1"
            ' Repeated clicks on one column alternate the direction, and a new column starts
            ' ascending. Example: the saved sort is CityID ASC and order=CityID arrives, giving
            ' DESC. A second order=CityID gives ASC again, because the saved type is no longer
            ' ASC. Then order=CountryID gives CountryID ASC.
            If query("order") <> "" Then
                State("SortType") = If(State("SortField") = query("order") AndAlso State("SortType") = "ASC", "DESC", "ASC")
                State("SortField") = query("order")
            End If
            ' Only the field whose name equals the saved sort field gets a Sort value and sets
            ' OrderBy. That Sort value also picks the up or down arrow in its column header. With
            ' no saved sort field, no field matches and OrderBy is not set here.
            For Each fld As cField In CompanyBranch.Fields
                If fld.FldName = State("SortField") Then
                    fld.Sort = State("SortType")
                    OrderBy = " ORDER BY [" & fld.FldName & "] " & fld.Sort
                End If
            Next
            ' Each saved value adds one "[Field] = ?" term and, in the same order, one entry to
            ' FilterValues, so the nth placeholder gets the nth value. Example: CountryID "5" and
            ' CityID "12" saved gives "[CountryID] = ? AND [CityID] = ?" with the values ("5",
            ' "12").
            Dim parts As New List(Of String)()
            For Each fld As cField In SearchFields
                If State("x_" & fld.FldName) <> "" Then
                    parts.Add("[" & fld.FldName & "] = ?")
                    FilterValues.Add(State("x_" & fld.FldName))
                End If
            Next
            SearchWhere = String.Join(" AND ", parts)
            ' The same condition is kept in SearchWhere and handed to the page's Filter.
            Filter = SearchWhere
            ' Only the interactive page offers the printer-friendly link. In export mode
            ' ExportOptions stays empty, so the title line shows no links.
            If CompanyBranch.Export = "" Then ExportOptions.Items.Add("<a href=""" & PageUrl & "export=print"">" & Language.Phrase("PrinterFriendly") & "</a>")
        End Sub

        ' The start record from the pager's start=N or page number, else the one kept
        Public Sub SetUpStartRec()
            Dim query As Specialized.NameValueCollection = ParentPage.Request.QueryString
            ' The page size is kept at 1 or more so the divisions below cannot divide by zero. The
            ' render method has already replaced an ALL size with TotalRecs, and with zero records
            ' that size is 0.
            Dim size As Integer = Math.Max(DisplayRecs, 1)
            ' A page number typed in the pager box wins, unless the search or page size changed in
            ' this request. A start value from the pager buttons comes next. Otherwise the start
            ' saved in the session is used, with 1 as the floor.
            If ew_ConvertToInt(query("pageno")) > 0 AndAlso Not StartReset Then
                ' Example: size 20 and pageno=3 gives StartRec (3 - 1) * 20 + 1 = 41.
                StartRec = (ew_ConvertToInt(query("pageno")) - 1) * size + 1
            ElseIf ew_ConvertToInt(query("start")) > 0 Then
                StartRec = ew_ConvertToInt(query("start"))
            Else
                StartRec = Math.Max(ew_ConvertToInt(State("start")), 1)
            End If
            ' A start past the end moves to the first record of the last page. Example: TotalRecs
            ' 45, size 20 and StartRec 81 give (44 \ 20) * 20 + 1 = 41. With TotalRecs 0 the
            ' result is 1.
            If StartRec > TotalRecs Then StartRec = (Math.Max(TotalRecs - 1, 0) \ size) * size + 1
            ' Snaps any start to the first record of its page. Example: start=27 with size 20
            ' gives ((27 - 1) \ 20) * 20 + 1 = 21.
            StartRec = ((StartRec - 1) \ size) * size + 1
            ' Saving the aligned start lets a later request with no start or pageno reopen the
            ' same page.
            State("start") = StartRec
        End Sub

        ''' <summary>
        ''' Copies each saved search value into the field's AdvancedSearch.SearchValue. The search
        ''' form compares these values with the option values to mark the selected entry, so this
        ''' must run before the selects are written.
        ''' </summary>
        Public Sub LoadAdvancedSearch()
            For Each fld As cField In SearchFields
                fld.AdvancedSearch.SearchValue = State("x_" & fld.FldName)
            Next
        End Sub

        ''' <summary>
        ''' Clearing first keeps one set of links per row, since the same list is refilled for every
        ''' row. The links take the CompanyBranchID current value, so for body rows this must run
        ''' after LoadRowValues and RenderRow. In export mode the list is left empty, so no option
        ''' cells appear in the header or the rows.
        ''' </summary>
        Public Sub RenderListOptions()
            ListOptions.Items.Clear()
            If CompanyBranch.Export <> "" Then Return
            ' The lower-cased action builds the target page name, CompanyBranchview.aspx,
            ' CompanyBranchedit.aspx or CompanyBranchdelete.aspx. The original case builds the
            ' phrase keys ViewLink, EditLink and DeleteLink.
            For Each action As String In {"View", "Edit", "Delete"}
                ListOptions.Items.Add("<a class=""ewRowLink"" href=""CompanyBranch" & action.ToLower() & ".aspx?CompanyBranchID=" & ew_HtmlEncode(CompanyBranch.CompanyBranchID.CurrentValue) & """>" & Language.Phrase(action & "Link") & "</a>")
            Next
        End Sub

        ' View rows show the names of the company, country and city, the searched ones highlighted;
        ' the search row offers them as options, the cities of the chosen country only
        Public Overrides Sub RenderRow()
            ' The base rendering runs first, and the table-specific values below are set over it.
            MyBase.RenderRow()
            With CompanyBranch
                If .RowType = EW_ROWTYPE_VIEW Then
                    ' Row 1 gets "ewTableRow", row 2 "ewTableAltRow", and so on, because RowCnt is
                    ' counted from 1 on each page.
                    .CssClass = If(RowCnt Mod 2 = 0, "ewTableAltRow", "ewTableRow")
                    For Each fld As cField In SearchFields
                        ' The lookup table name is the field name with "ID" removed, so CompanyID
                        ' reads [dbo].[Company] and CityID reads [dbo].[City]. The key goes in as
                        ' a parameter. This runs one query per search field for every view row,
                        ' three per row.
                        fld.ViewValue = ew_HtmlEncode(ParentPage.ew_Command("SELECT [Name_Unused] FROM [dbo].[" & fld.FldName.Replace("ID", "") & "] WHERE [" & fld.FldName & "] = ?", fld.CurrentValue).ExecuteScalar())
                        ' Only a column with a saved search value is wrapped, and then it is
                        ' wrapped in every row, since the filter made each row's value equal to
                        ' the searched one.
                        If State("x_" & fld.FldName) <> "" Then fld.ViewValue = "<span class=""" & .HighlightName & """>" & Convert.ToString(fld.ViewValue) & "</span>"
                    Next
                ' In the search row, each select gets its option list as an ArrayList of {value,
                ' text} pairs, and the form writer walks those pairs.
                ElseIf .RowType = EW_ROWTYPE_SEARCH Then
                    .CompanyID.EditValue = Options("SELECT [CompanyID], [Name_Unused] FROM [dbo].[Company] ORDER BY [Name_Unused] Asc")
                    .CountryID.EditValue = Options("SELECT [CountryID], [Name_Unused] FROM [dbo].[Country] WHERE ([IsActiveWebsite] = 1) ORDER BY [Name_Unused] Asc")
                    ' The saved country value is passed as the single parameter, so the city list
                    ' follows the last applied country search.
                    .CityID.EditValue = Options("SELECT [CityID], [Name_Unused] FROM [dbo].[City] WHERE [CountryID] IN (?) ORDER BY [Name_Unused] Asc", State("x_CountryID"))
                End If
            End With
        End Sub

        ' A first empty option (any), then the lookup's rows
        Private Function Options(sql As String, ParamArray values() As Object) As ArrayList
            ' The first pair has an empty value, so choosing it submits an empty x_ value and
            ' drops that field from the filter.
            Dim list As New ArrayList() From {New Object() {"", Language.Phrase("PleaseSelect")}}
            For Each row As Object() In ParentPage.ew_Rows(sql, values)
                ' The text is HTML-encoded here and written unencoded by the form writer. The
                ' value stays raw here and is encoded when written as the option's value
                ' attribute.
                list.Add(New Object() {row(0), ew_HtmlEncode(row(1))})
            Next
            Return list
        End Function
    End Class
End Class

Namespace ASP

    ''' <summary>
    ''' Page class built on the code-behind above. It sets up the page's resources and dependencies
    ''' and draws the content area through __RenderContent.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class CompanyBranchlist
        Inherits Global.CompanyBranchlist

        ''' <summary>
        ''' Shared across all requests. The resource and dependency list are loaded by the first
        ''' instance created, and later instances reuse them.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The virtual path is set on every instance. The resource read and the dependency
            ' wrapping run only while __initialized is False.
            Me.AppRelativeVirtualPath = "~/Admin/CompanyBranchlist.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' An upper bound of 5 gives six entries: the page, its menu control, the master
                ' page, their code files and this code-behind.
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/CompanyBranchlist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/CompanyBranchlist.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Sets the request's script timeout, in seconds, each time a page instance is created.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As Control)
            ' The content placeholder gets no child controls. Its whole output comes from
            ' __RenderContent, which runs at render time, after OnLoad and Page_Main.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Draws the content in a fixed order: the opening resource blocks, loading and paging the
        ''' records, the title with the export links, and the search panel. Then come the upper
        ''' pager and add links, the grid header and rows, and the lower panel, ending with the
        ''' client option script. Paging must follow LoadRecordset because it reads TotalRecs.
        ''' </summary>
        Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
            __w.Write(vbCrLf)
            If ew_Empty(CompanyBranch.Export) Then
                ' Writes a stored block of the page's string resource, given as offset and length.
                ' The interactive page alone carries these blocks.
                Me.WriteUTF8ResourceString(__w, 9904, 1032, True)
                ' Sets ValidateRequired on the client-side object named CompanyBranch_list,
                ' written between the two resource blocks.
                __w.Write(vbCrLf & "CompanyBranch_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 10936, 430, True)
            End If
            ' Loading runs first so that TotalRecs is known to the page-size, start and stop
            ' calculations after it.
            CompanyBranch_list.Recordset = CompanyBranch_list.LoadRecordset()
            ' A start of 1 is kept when exporting all records, because SetUpStartRec is then
            ' skipped.
            CompanyBranch_list.StartRec = 1
            ' The ALL choice becomes one page holding every record. Example: ALL with 37 matching
            ' records gives DisplayRecs 37.
            If CompanyBranch_list.DisplayRecs <= 0 Then CompanyBranch_list.DisplayRecs = CompanyBranch_list.TotalRecs
            ' Equivalent to "unless exporting all records". The interactive page and any non-all
            ' export take their start from SetUpStartRec.
            If Not CompanyBranch.ExportAll OrElse Not ew_NotEmpty(CompanyBranch.Export) Then CompanyBranch_list.SetUpStartRec()
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(CompanyBranch.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            ' Uses the inline layout, which writes the printer-friendly link beside the caption.
            ' In export mode the list is empty and nothing is written.
            CompanyBranch_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            ' The search panel needs search permission, an empty export and no current action.
            If Security.CanSearch Then
                If CompanyBranch.Export = "" AndAlso CompanyBranch.CurrentAction = "" Then
                    __w.Write(vbCrLf & "<a href=""javascript:ew_ToggleSearchPanel(CompanyBranch_list);"" style=""text-decoration: none;""><img id=""CompanyBranch_list_SearchImage"" src=""aspximages/collapse.gif"" alt="""" width=""9"" height=""9"" border=""0""></a><span class=""aspnetmaker"">&nbsp;")
                    __w.Write(Language.Phrase("Search"))
                    Me.WriteUTF8ResourceString(__w, 11366, 288, True)
                    ' Saved values reach the fields only when no search error is recorded, so the
                    ' selects can mark the saved choice.
                    If gsSearchError = "" Then CompanyBranch_list.LoadAdvancedSearch()
                    ' A search row type makes RenderRow fill the three EditValue option lists
                    ' instead of the view values.
                    CompanyBranch.RowType = EW_ROWTYPE_SEARCH
                    CompanyBranch.ResetAttrs()
                    CompanyBranch_list.RenderRow()
                    __w.Write(vbCrLf & "<div id=""xsr_1"" class=""ewCssTableRow"">" & vbCrLf & vbTab & "<span id=""xsc_CompanyID"" class=""ewCssTableCell"">" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchCaption"">")
                    __w.Write(CompanyBranch.CompanyID.FldCaption)
                    __w.Write("</span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchOprCell"">")
                    __w.Write(Language.Phrase("="))
                    __w.Write("<input type=""hidden"" name=""z_CompanyID"" id=""z_CompanyID"" value=""="" /></span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchField"">" & vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
                    __w.Write(CompanyBranch.CompanyID.EditAttributes)
                    __w.Write(">" & vbCrLf)
                    emptywrk = True
                    ' Options are written only when RenderRow produced an ArrayList.
                    If ew_IsArrayList(CompanyBranch.CompanyID.EditValue) Then
                        alwrk = CompanyBranch.CompanyID.EditValue
                        For i As Integer = 0 To alwrk.Count - 1
                            odwrk = alwrk(i)
                            ' The option whose value equals the saved search value is marked
                            ' selected.
                            If ew_SameStr(odwrk(0), CompanyBranch.CompanyID.AdvancedSearch.SearchValue) Then
                                selwrk = " selected=""selected"""
                                emptywrk = False
                            Else
                                selwrk = ""
                            End If
                            __w.Write(vbCrLf & "<option value=""")
                            ' The raw value is encoded here. The text in odwrk(1) was encoded by
                            ' Options, so it is written as it stands.
                            __w.Write(ew_HtmlEncode(odwrk(0)))
                            __w.Write("""")
                            __w.Write(selwrk)
                            __w.Write(">" & vbCrLf)
                            __w.Write(odwrk(1))
                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                        Next
                    End If
                    __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>" & vbCrLf & vbTab & vbTab & "</span>" & vbCrLf & "</div>" & vbCrLf & "<div id=""xsr_2"" class=""ewCssTableRow"">" & vbCrLf & vbTab & "<span id=""xsc_CountryID"" class=""ewCssTableCell"">" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchCaption"">")
                    __w.Write(CompanyBranch.CountryID.FldCaption)
                    __w.Write("</span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchOprCell"">")
                    __w.Write(Language.Phrase("="))
                    __w.Write("<input type=""hidden"" name=""z_CountryID"" id=""z_CountryID"" value=""="" /></span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchField"">" & vbCrLf)
                    ' Set before EditAttributes is written so the onchange call appears in this
                    ' select's markup. Changing the country asks ew_UpdateOpt to refill x_CityID.
                    CompanyBranch.CountryID.EditAttrs("onchange") = "ew_UpdateOpt('x_CityID','x_CountryID',true);"
                    __w.Write(vbCrLf & "<select id=""x_CountryID"" name=""x_CountryID""")
                    __w.Write(CompanyBranch.CountryID.EditAttributes)
                    __w.Write(">" & vbCrLf)
                    emptywrk = True
                    ' Same option loop as for the company select, against the country's saved
                    ' search value.
                    If ew_IsArrayList(CompanyBranch.CountryID.EditValue) Then
                        alwrk = CompanyBranch.CountryID.EditValue
                        For i As Integer = 0 To alwrk.Count - 1
                            odwrk = alwrk(i)
                            If ew_SameStr(odwrk(0), CompanyBranch.CountryID.AdvancedSearch.SearchValue) Then
                                selwrk = " selected=""selected"""
                                emptywrk = False
                            Else
                                selwrk = ""
                            End If
                            __w.Write(vbCrLf & "<option value=""")
                            __w.Write(ew_HtmlEncode(odwrk(0)))
                            __w.Write("""")
                            __w.Write(selwrk)
                            __w.Write(">" & vbCrLf)
                            __w.Write(odwrk(1))
                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                        Next
                    End If
                    __w.Write(vbCrLf & "</select>" & vbCrLf)
                    ' The lookup text for the country select holds the same table, active filter
                    ' and order as RenderRow's options, plus three empty display columns.
                    sSqlWrk = "SELECT [CountryID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[Country]"
                    sWhereWrk = ""
                    sLookupTblFilter = "[IsActiveWebsite] = 1"
                    ' Each filter is wrapped in parentheses and joined with " AND ". Example: the
                    ' final text is "SELECT ... FROM [dbo].[Country] WHERE ([IsActiveWebsite] = 1)
                    ' ORDER BY [Name_Unused] Asc".
                    If ew_NotEmpty(sLookupTblFilter) Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk = sWhereWrk & "(" & sLookupTblFilter & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    ' The finished lookup text passes through cTEA.Encrypt before it is placed in
                    ' the hidden s_x_CountryID field.
                    sSqlWrk = cTEA.Encrypt(sSqlWrk, "YOUR_ENCRYPTION_KEY")
                    __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CountryID"" id=""s_x_CountryID"" value=""")
                    __w.Write(sSqlWrk)
                    __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CountryID"" id=""lft_x_CountryID"" value="""">" & vbCrLf & "</span>" & vbCrLf & vbTab & vbTab & "</span>" & vbCrLf & "</div>" & vbCrLf & "<div id=""xsr_3"" class=""ewCssTableRow"">" & vbCrLf & vbTab & "<span id=""xsc_CityID"" class=""ewCssTableCell"">" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchCaption"">")
                    __w.Write(CompanyBranch.CityID.FldCaption)
                    __w.Write("</span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchOprCell"">")
                    __w.Write(Language.Phrase("="))
                    __w.Write("<input type=""hidden"" name=""z_CityID"" id=""z_CityID"" value=""="" /></span>" & vbCrLf & vbTab & vbTab & "<span class=""ewSearchField"">" & vbCrLf & "<select id=""x_CityID"" name=""x_CityID""")
                    __w.Write(CompanyBranch.CityID.EditAttributes)
                    __w.Write(">" & vbCrLf)
                    emptywrk = True
                    ' Same option loop, against the city's saved search value. The options come
                    ' from the country-filtered list built in RenderRow.
                    If ew_IsArrayList(CompanyBranch.CityID.EditValue) Then
                        alwrk = CompanyBranch.CityID.EditValue
                        For i As Integer = 0 To alwrk.Count - 1
                            odwrk = alwrk(i)
                            If ew_SameStr(odwrk(0), CompanyBranch.CityID.AdvancedSearch.SearchValue) Then
                                selwrk = " selected=""selected"""
                                emptywrk = False
                            Else
                                selwrk = ""
                            End If
                            __w.Write(vbCrLf & "<option value=""")
                            __w.Write(ew_HtmlEncode(odwrk(0)))
                            __w.Write("""")
                            __w.Write(selwrk)
                            __w.Write(">" & vbCrLf)
                            __w.Write(odwrk(1))
                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                        Next
                    End If
                    __w.Write(vbCrLf & "</select>" & vbCrLf)
                    sSqlWrk = "SELECT [CityID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[City]"
                    ' The literal token {filter_value} stays in the text where the country value
                    ' would go.
                    sWhereWrk = "[CountryID] IN ({filter_value})"
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    sSqlWrk = cTEA.Encrypt(sSqlWrk, "YOUR_ENCRYPTION_KEY")
                    __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CityID"" id=""s_x_CityID"" value=""")
                    __w.Write(sSqlWrk)
                    ' The hidden lft_x_CityID field carries "1", while the country's
                    ' lft_x_CountryID field is left empty.
                    __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CityID"" id=""lft_x_CityID"" value=""1"">" & vbCrLf & "</span>" & vbCrLf & vbTab & vbTab & "</span>" & vbCrLf & "</div>" & vbCrLf & "<div id=""xsr_4"" class=""ewCssTableRow"">" & vbCrLf & vbTab & vbTab & vbTab & "<input type=""Submit"" name=""Submit"" id=""Submit"" value=""")
                    __w.Write(ew_BtnCaption(Language.Phrase("QuickSearchBtn")))
                    __w.Write(""" />&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & "<a href=""")
                    ' The Show All link sends cmd=reset, which clears the saved search values and
                    ' the sort in Page_Main.
                    __w.Write(CompanyBranch_list.PageUrl)
                    __w.Write("cmd=reset"">")
                    __w.Write(Language.Phrase("ShowAll"))
                    __w.Write("</a>&nbsp;" & vbCrLf & vbTab & vbTab & vbTab)
                    ' The Hide Highlight toggle appears only when a search condition is active and
                    ' has matches.
                    If CompanyBranch_list.SearchWhere <> "" AndAlso CompanyBranch_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "<a href=""javascript:void(0);"" onclick=""ew_ToggleHighlight(CompanyBranch_list, this, '")
                        __w.Write(CompanyBranch.HighlightName)
                        __w.Write("');"">")
                        __w.Write(Language.Phrase("HideHighlight"))
                        __w.Write("</a>" & vbCrLf & vbTab & vbTab & vbTab)
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' The page header and any message come after the search panel and before the grid.
            CompanyBranch_list.ShowPageHeader()
            CompanyBranch_list.ShowMessage()
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' The upper panel, with the pager and add links, is left out of exports.
            If ew_Empty(CompanyBranch.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                If CompanyBranch.CurrentAction <> "gridadd" AndAlso CompanyBranch.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' Built once from the paging values fixed above. The lower panel reuses this
                    ' same object.
                    If CompanyBranch_list.Pager Is Nothing Then CompanyBranch_list.Pager = New cPrevNextPager(CompanyBranch_list.StartRec, CompanyBranch_list.DisplayRecs, CompanyBranch_list.TotalRecs)
                    ' With records, the navigation buttons are written. Without any, a message
                    ' depends on list permission and SearchWhere.
                    If CompanyBranch_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        If CompanyBranch_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyBranch_list.PageUrl)
                            __w.Write("start=")
                            ' Each enabled button links with start=N, which SetUpStartRec reads on
                            ' the next request and aligns to a page.
                            __w.Write(CompanyBranch_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If CompanyBranch_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyBranch_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyBranch_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The pager form has no method attribute, so it submits by GET. The typed
                        ' page number arrives as pageno in the query string, where SetUpStartRec
                        ' reads it.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(CompanyBranch_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If CompanyBranch_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyBranch_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyBranch_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If CompanyBranch_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyBranch_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyBranch_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch_list.Pager.PageCount)
                        ' FromIndex, ToIndex and RecordCount give the "Record x to y of z" line.
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        If Security.CanList Then
                            If CompanyBranch_list.SearchWhere = "0=101" Then
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("EnterSearchCriteria"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoRecord"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoPermission"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    End If
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' The page-size selector appears only when there are records to page.
                    If CompanyBranch_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyBranch"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        ' Changing the selection submits the pager form with RecPerPage, which
                        ' Page_Main compares with the saved size.
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If CompanyBranch_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If CompanyBranch_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If CompanyBranch_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "<option value=""1000""")
                        If CompanyBranch_list.DisplayRecs = 1000 Then __w.Write(" selected=""selected""")
                        __w.Write(">1000</option>" & vbCrLf & "<option value=""ALL""")
                        ' ALL is matched against RecordsPerPage rather than DisplayRecs, because
                        ' DisplayRecs was replaced by TotalRecs for that choice.
                        If CompanyBranch.RecordsPerPage = -1 Then __w.Write(" selected=""selected""")
                        __w.Write(">")
                        __w.Write(Language.Phrase("AllRecords"))
                        __w.Write("</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' Add permission gives the plain add link. Each detail table adds its own
                ' master/detail link when its DetailAdd flag is set and adding to that table is
                ' allowed.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(CompanyBranch_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    If CompanyBranchDictionary.DetailAdd AndAlso Security.AllowAdd("CompanyBranchDictionary") Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyBranch.AddUrl & "?showdetail=CompanyBranchDictionary")
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch.TableCaption)
                        __w.Write("/")
                        __w.Write(CompanyBranchDictionary.TableCaption)
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    If CompanyBranchContactDictionary.DetailAdd AndAlso Security.AllowAdd("CompanyBranchContactDictionary") Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyBranch.AddUrl & "?showdetail=CompanyBranchContactDictionary")
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyBranch.TableCaption)
                        __w.Write("/")
                        __w.Write(CompanyBranchContactDictionary.TableCaption)
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The grid sits in a posted form that carries the hidden table name t.
            __w.Write(vbCrLf & "<form name=""fCompanyBranchlist"" id=""fCompanyBranchlist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyBranch"" />" & vbCrLf & "<div id=""gmp_CompanyBranch"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' Header and rows are drawn only when records exist, so an empty result shows only the
            ' panels.
            If CompanyBranch_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                __w.Write(CompanyBranch.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' Filling the options before the header gives the header as many blank option
                ' cells as each row will have.
                CompanyBranch_list.RenderListOptions()
                CompanyBranch_list.ListOptions.Render("header", "left")
                ' A column header is clickable only when SortUrl returns a URL, and it shows an
                ' arrow for the direction that Page_Main set on the sorted field.
                If CompanyBranch.CompanyID.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.CompanyID) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.CompanyID.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        ' ew_Sort takes the column's order URL, and the server toggles the
                        ' direction on arrival.
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.CompanyID))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.CompanyID.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        ' Only the field matched in Page_Main has Sort set, so just one column
                        ' shows an arrow.
                        If CompanyBranch.CompanyID.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.CompanyID.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Same header pattern as the company column.
                If CompanyBranch.CountryID.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.CountryID) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.CountryID.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.CountryID))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.CountryID.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyBranch.CountryID.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.CountryID.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If CompanyBranch.CityID.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.CityID) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.CityID.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.CityID))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.CityID.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyBranch.CityID.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.CityID.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Name_Unused, Show and Sort are grid columns but not search fields, so their
                ' headers sort but are never highlighted.
                If CompanyBranch.Name_Unused.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.Name_Unused) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.Name_Unused.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.Name_Unused))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.Name_Unused.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyBranch.Name_Unused.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.Name_Unused.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If CompanyBranch.Show.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.Show) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.Show.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.Show))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.Show.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyBranch.Show.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.Show.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If CompanyBranch.Sort.Visible Then
                    If CompanyBranch.SortUrl(CompanyBranch.Sort) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyBranch.Sort.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyBranch.SortUrl(CompanyBranch.Sort))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyBranch.Sort.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyBranch.Sort.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyBranch.Sort.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                CompanyBranch_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' StopRec is the number of the last record to read. Example: start 21, size 20 and
                ' 45 records give min(21 + 20 - 1, 45) = 40, and start 41 gives 45. Exporting all
                ' records reads up to TotalRecs.
                If CompanyBranch.ExportAll AndAlso ew_NotEmpty(CompanyBranch.Export) Then
                    CompanyBranch_list.StopRec = CompanyBranch_list.TotalRecs
                Else
                    If CompanyBranch_list.TotalRecs > CompanyBranch_list.StartRec + CompanyBranch_list.DisplayRecs - 1 Then
                        CompanyBranch_list.StopRec = CompanyBranch_list.StartRec + CompanyBranch_list.DisplayRecs - 1
                    Else
                        CompanyBranch_list.StopRec = CompanyBranch_list.TotalRecs
                    End If
                End If
                ' Records before StartRec are read past and counted in RecCnt. Example: start 21
                ' reads 20 records, leaving RecCnt at 20, so the loop below begins with record 21.
                If CompanyBranch_list.Recordset IsNot Nothing AndAlso CompanyBranch_list.Recordset.HasRows Then
                    For i As Integer = 1 To CompanyBranch_list.StartRec - 1
                        If CompanyBranch_list.Recordset.Read() Then
                            CompanyBranch_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not CompanyBranch.AllowAddDeleteRow AndAlso CompanyBranch_list.StopRec = 0 Then
                    CompanyBranch_list.StopRec = CompanyBranch.GridAddRowCount
                End If
                CompanyBranch.RowType = 6
                CompanyBranch.ResetAttrs()
                CompanyBranch_list.RenderRow()
                ' RowCnt starts at 0, so row colouring and anchor names count from 1 on each page.
                CompanyBranch_list.RowCnt = 0
                Dim bEof As Boolean = False
                ' The loop runs until RecCnt reaches StopRec. Once a Read fails, bEof stops
                ' further reads, and the loop keeps counting to StopRec.
                Do While CompanyBranch_list.RecCnt < CompanyBranch_list.StopRec
                    If CompanyBranch.CurrentAction <> "gridadd" AndAlso Not bEof Then bEof = Not CompanyBranch_list.Recordset.Read()
                    CompanyBranch_list.RecCnt += 1
                    ' Only records at or after StartRec are written as rows.
                    If CompanyBranch_list.RecCnt >= CompanyBranch_list.StartRec Then
                        CompanyBranch_list.RowCnt += 1
                        CompanyBranch_list.KeyCount = ew_ConvertToInt(CompanyBranch_list.RowIndex)
                        CompanyBranch.ResetAttrs()
                        CompanyBranch.CssClass = ""
                        If CompanyBranch.CurrentAction <> "gridadd" Then
                            ' Loading the row's values must come before RenderRow and
                            ' RenderListOptions, which read them.
                            CompanyBranch_list.LoadRowValues(CompanyBranch_list.Recordset)
                        End If
                        CompanyBranch.RowType = EW_ROWTYPE_VIEW
                        ' Client handlers for hover and click are set on every view row.
                        ew_SetAttr(CompanyBranch.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        CompanyBranch_list.RenderRow()
                        CompanyBranch_list.RenderListOptions()
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(CompanyBranch.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        CompanyBranch_list.ListOptions.Render("body", "left")
                        If CompanyBranch.CompanyID.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.CompanyID.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyBranch.CompanyID.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyBranch.CompanyID.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "<a name=""")
                            ' Each row gets an anchor named from PageObjName plus "_row_" and its
                            ' page row number, such as a suffix of "_row_3".
                            __w.Write(CompanyBranch_list.PageObjName & "_row_" & CompanyBranch_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(CompanyBranch_list.PageObjName & "_row_" & CompanyBranch_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        If CompanyBranch.CountryID.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.CountryID.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyBranch.CountryID.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyBranch.CountryID.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If CompanyBranch.CityID.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.CityID.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyBranch.CityID.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyBranch.CityID.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If CompanyBranch.Name_Unused.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.Name_Unused.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyBranch.Name_Unused.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyBranch.Name_Unused.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If CompanyBranch.Show.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.Show.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            ' Show is drawn as a disabled checkbox, checked when its value as a
                            ' string is "1".
                            If Convert.ToString(CompanyBranch.Show.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(CompanyBranch.Show.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(CompanyBranch.Show.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If CompanyBranch.Sort.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyBranch.Sort.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyBranch.Sort.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyBranch.Sort.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        ' The right side writes nothing, matching the header.
                        CompanyBranch_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                Loop
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The recordset is closed and disposed after the last row is read.
            If CompanyBranch_list.Recordset IsNot Nothing Then
                CompanyBranch_list.Recordset.Close()
                CompanyBranch_list.Recordset.Dispose()
            End If
            ' The lower panel repeats the upper one, but only when records exist and only on the
            ' interactive page.
            If CompanyBranch_list.TotalRecs > 0 Then
                If ew_Empty(CompanyBranch.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    If CompanyBranch.CurrentAction <> "gridadd" AndAlso CompanyBranch.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' Normally already built by the upper panel, and created here only if it
                        ' is still Nothing.
                        If CompanyBranch_list.Pager Is Nothing Then CompanyBranch_list.Pager = New cPrevNextPager(CompanyBranch_list.StartRec, CompanyBranch_list.DisplayRecs, CompanyBranch_list.TotalRecs)
                        If CompanyBranch_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            If CompanyBranch_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyBranch_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyBranch_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If CompanyBranch_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyBranch_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyBranch_list.Pager.PrevButton.Start)
                                __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                            __w.Write("pageno")
                            __w.Write(""" id=""")
                            __w.Write("pageno")
                            __w.Write(""" value=""")
                            __w.Write(CompanyBranch_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If CompanyBranch_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyBranch_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyBranch_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If CompanyBranch_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyBranch_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyBranch_list.Pager.LastButton.Start)
                                __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            If Security.CanList Then
                                If CompanyBranch_list.SearchWhere = "0=101" Then
                                    __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                    __w.Write(Language.Phrase("EnterSearchCriteria"))
                                    __w.Write("</span>" & vbCrLf & vbTab)
                                Else
                                    __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                    __w.Write(Language.Phrase("NoRecord"))
                                    __w.Write("</span>" & vbCrLf & vbTab)
                                End If
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoPermission"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        End If
                        __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        If CompanyBranch_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyBranch"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If CompanyBranch_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If CompanyBranch_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If CompanyBranch_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "<option value=""1000""")
                            If CompanyBranch_list.DisplayRecs = 1000 Then __w.Write(" selected=""selected""")
                            __w.Write(">1000</option>" & vbCrLf & "<option value=""ALL""")
                            If CompanyBranch.RecordsPerPage = -1 Then __w.Write(" selected=""selected""")
                            __w.Write(">")
                            __w.Write(Language.Phrase("AllRecords"))
                            __w.Write("</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyBranch_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        If CompanyBranchDictionary.DetailAdd AndAlso Security.AllowAdd("CompanyBranchDictionary") Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyBranch.AddUrl & "?showdetail=CompanyBranchDictionary")
                            __w.Write(""">")
                            __w.Write(Language.Phrase("AddLink"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch.TableCaption)
                            __w.Write("/")
                            __w.Write(CompanyBranchDictionary.TableCaption)
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                        If CompanyBranchContactDictionary.DetailAdd AndAlso Security.AllowAdd("CompanyBranchContactDictionary") Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyBranch.AddUrl & "?showdetail=CompanyBranchContactDictionary")
                            __w.Write(""">")
                            __w.Write(Language.Phrase("AddLink"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyBranch.TableCaption)
                            __w.Write("/")
                            __w.Write(CompanyBranchContactDictionary.TableCaption)
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            ' On the interactive page, ew_UpdateOpts links the city select to the country select,
            ' and the country select to itself, at page load.
            If CompanyBranch.Export = "" AndAlso CompanyBranch.CurrentAction = "" Then
                __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "ew_UpdateOpts([['x_CityID','x_CountryID',false],['x_CountryID','x_CountryID',false]]);" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
            End If
            CompanyBranch_list.ShowPageFooter()
            ' The closing resource block is written only on the interactive page.
            If ew_Empty(CompanyBranch.Export) Then Me.WriteUTF8ResourceString(__w, 11654, 599, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As CompanyBranchlist)
            ' Code page 65001 is UTF-8.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The content area of the master page is filled by __BuildControlContent, which hands
            ' output to __RenderContent.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The string resource pointer must be set before the control tree is built. It comes
            ' from the shared value read in the constructor.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -2012628969
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Hands the request to the base page processing unchanged.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
