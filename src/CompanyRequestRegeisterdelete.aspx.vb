' Implements an ASP.NET page that lists the CompanyRequestRegeister records chosen for deletion
' and posts their keys back. OnLoad builds the cDeletePage around a cCompanyRequestRegeister table
' object, and both are kept in instance fields that the rendering code reads. The ASP class
' supplies the page's master page, file dependencies and control tree. Its content template writes
' the rows into a read-only grid inside a form that holds one hidden key per record. A
' caption-only table header comes first.
Imports System.Web
Imports System.Web.UI

' The code-behind of the CompanyRequestRegeister delete page
Public Class CompanyRequestRegeisterdelete
    Inherits AspNetMaker9_Travel_System_Centralized

    Public CompanyRequestRegeister As New cCompanyRequestRegeister()
    ''' <summary>
    ''' Stays Nothing until OnLoad runs, and __RenderContent dereferences it, so rendering depends
    ''' on OnLoad having completed first.
    ''' </summary>
    Public CompanyRequestRegeister_delete As cDeletePage

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The base OnLoad runs before the delete page is created, so anything it prepares is in
        ' place when NewDeletePage receives the table object.
        MyBase.OnLoad(e)
        CompanyRequestRegeister_delete = NewDeletePage(CompanyRequestRegeister, "CompanyRequestRegeister_delete")
    End Sub

    ''' <summary>
    ''' Nested table description with five fields, one cField per column shown or keyed on this
    ''' page.
    ''' </summary>
    Public Class cCompanyRequestRegeister
        Inherits cTable
        ''' <summary>
        ''' VB runs these field initializers after MyBase.New returns, so each NewField call sees a
        ''' constructed cTable.
        ''' </summary>
        Public ReadOnly CompanyRequestRegeisterID As cField = NewField("CompanyRequestRegeisterID")
        Public ReadOnly CompanyName As cField = NewField("CompanyName")
        Public ReadOnly CompanyPhone As cField = NewField("CompanyPhone")
        Public ReadOnly IsConfirmed As cField = NewField("IsConfirmed")
        Public ReadOnly RegisterDate As cField = NewField("RegisterDate")

        Public Sub New()
            ' Passes the table name and the name of its ID field to cTable.
            MyBase.New("CompanyRequestRegeister", "CompanyRequestRegeisterID")
        End Sub
    End Class
End Class

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class CompanyRequestRegeisterdelete
    Inherits Global.CompanyRequestRegeisterdelete

    ''' <summary>
    ''' Shared flag, so the dependency list below is built once per application domain rather than
    ''' per request.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/CompanyRequestRegeisterdelete.aspx"
        If Not __initialized Then
            ' A VB upper bound of 5 gives six slots, indexes 0 through 5.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/CompanyRequestRegeisterdelete.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/CompanyRequestRegeisterdelete.aspx.vb"
            ' Stored in a shared field so that FrameworkInitialize can register the same wrapped
            ' list on every later instance.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' The content template renders by callback rather than through child controls, so all of
        ' its markup comes from __RenderContent.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & "<STYLE type=""text/css"">" & vbCrLf & "<!--" & vbCrLf & "@media print { .ewPager, .ewAddOptPanel, .ewSearchPanel, .ewAlertPanel, .ewAlert, .ewOptionPanel, .ewOptionColumn { display: none; } }" & vbCrLf & "-->" & vbCrLf & "</STYLE>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "var CompanyRequestRegeister_delete = new ew_Page(""CompanyRequestRegeister_delete"");")
        __w.Write(vbCrLf & "CompanyRequestRegeister_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        __w.Write("//-->" & vbCrLf & "</script>" & vbCrLf)
        ' The recordset is loaded during rendering, so TotalRecs and the rows both reflect the
        ' database at render time.
        CompanyRequestRegeister_delete.Recordset = CompanyRequestRegeister_delete.LoadRecordset()
        If CompanyRequestRegeister_delete.TotalRecs <= 0 Then ' No record found, exit
            ' The recordset can be Nothing here, so it is closed and disposed only when present.
            If Not CompanyRequestRegeister_delete.Recordset Is Nothing Then
                CompanyRequestRegeister_delete.Recordset.Close()
                CompanyRequestRegeister_delete.Recordset.Dispose()
            End If
            Call CompanyRequestRegeister_delete.Page_Terminate("CompanyRequestRegeisterlist.aspx") ' Return to list
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("Delete"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(CompanyRequestRegeister.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(CompanyRequestRegeister.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        CompanyRequestRegeister_delete.ShowPageHeader()
        CompanyRequestRegeister_delete.ShowMessage()
        ' The hidden t and a_delete inputs travel with the submit button, so the postback names
        ' both the table and the delete action.
        __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyRequestRegeister"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
        Dim sKey As String
        For Each key As Object In CompanyRequestRegeister_delete.RecKeys
            ' A composite key arrives as a string array and is joined with commas, so {"3","7"}
            ' becomes "3,7". A single key is converted directly.
            If IsArray(key) Then
                sKey = String.Join(",", CType(key, String()))
            Else
                sKey = Convert.ToString(key)
            End If
            __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
            ' Each key value is HTML-encoded before it is placed inside the value attribute. Every
            ' key is written under the same name key_m.
            __w.Write(ew_HtmlEncode(sKey))
            __w.Write(""" />" & vbCrLf)
        Next
        __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        __w.Write(CompanyRequestRegeister.TableCustomInnerHtml)
        __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(CompanyRequestRegeister.CompanyName.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(CompanyRequestRegeister.CompanyPhone.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(CompanyRequestRegeister.IsConfirmed.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(CompanyRequestRegeister.RegisterDate.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
        ' Reset before the loop so that RecCnt ends equal to the number of rows actually read.
        CompanyRequestRegeister_delete.RecCnt = 0
        Do While CompanyRequestRegeister_delete.Recordset.Read()
            CompanyRequestRegeister_delete.RecCnt = CompanyRequestRegeister_delete.RecCnt + 1

            ' Set row properties
            CompanyRequestRegeister.ResetAttrs()
            ' Sets the row type before the values are loaded and rendered, so RenderRow sees this
            ' row as a view row.
            CompanyRequestRegeister.RowType = EW_ROWTYPE_VIEW

            ' Get the field contents
            CompanyRequestRegeister_delete.LoadRowValues(CompanyRequestRegeister_delete.Recordset)

            ' Render row
            CompanyRequestRegeister_delete.RenderRow()
            __w.Write(vbCrLf & vbTab & "<tr")
            __w.Write(CompanyRequestRegeister.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyRequestRegeister.CompanyName.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyRequestRegeister.CompanyName.ViewAttributes)
            __w.Write(">" & vbCrLf)
            ' The name is wrapped in an anchor only when link attributes are present. Otherwise
            ' the plain view value is written.
            If ew_NotEmpty(CompanyRequestRegeister.CompanyName.LinkAttributes) Then
                __w.Write(vbCrLf & "<a")
                __w.Write(CompanyRequestRegeister.CompanyName.LinkAttributes)
                __w.Write(">")
                __w.Write(CompanyRequestRegeister.CompanyName.ListViewValue)
                __w.Write("</a>" & vbCrLf)
            Else
                __w.Write(CompanyRequestRegeister.CompanyName.ListViewValue)
                __w.Write(vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyRequestRegeister.CompanyPhone.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyRequestRegeister.CompanyPhone.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyRequestRegeister.CompanyPhone.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyRequestRegeister.IsConfirmed.CellAttributes)
            __w.Write(">" & vbCrLf)
            ' The test compares the string form of the value, so only a value that converts to
            ' exactly "1" renders as checked.
            If Convert.ToString(CompanyRequestRegeister.IsConfirmed.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(CompanyRequestRegeister.IsConfirmed.ListViewValue)
                ' The box is disabled and its click resets the form, so it only displays the
                ' stored flag and posts nothing.
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(CompanyRequestRegeister.IsConfirmed.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyRequestRegeister.RegisterDate.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyRequestRegeister.RegisterDate.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyRequestRegeister.RegisterDate.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        Loop
        ' Closed and disposed only after the loop has read every row.
        CompanyRequestRegeister_delete.Recordset.Close()
        CompanyRequestRegeister_delete.Recordset.Dispose()
        __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
        __w.Write(ew_BtnCaption(Language.Phrase("DeleteBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        CompanyRequestRegeister_delete.ShowPageFooter()
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As CompanyRequestRegeisterdelete)
        ' 65001 is the UTF-8 code page, so the response is encoded as UTF-8.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Fills the master page's "Content" placeholder with a template whose only job is to
        ' attach the render callback.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The tree is built after the base initialization, and the dependencies saved by the
        ' constructor are added to the page afterwards.
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -301312159
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' Delegates the request unchanged to the base page pipeline.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
