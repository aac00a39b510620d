' Shows one CompanyVideosType row in an edit form and saves the posted changes back to the
' database. OnLoad wraps the shared table object in a cCompanyVideosType_edit and runs Page_Main,
' which picks the TypeID key, loads the row, and on a post marked a_edit=U copies the form values
' over the loaded ones, validates them and runs a parameterized UPDATE. The
' ASP.CompanyVideosTypeedit subclass then renders the form from the same field objects: a
' client-side validation script, one table row per visible field, the hidden key and the submit
' button. Rendering reads the values that Page_Main set, so Page_Main has to run first, which
' OnLoad ensures because the Load stage comes before rendering.
Imports System.Data.Odbc
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports AspNetMaker9_Travel_System_Centralized

' The code-behind of the CompanyVideosType edit page
Public Class CompanyVideosTypeedit
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' A single table object per request that both Page_Main and the render code use, so the values
    ''' loaded or posted here are the ones written into the form.
    ''' </summary>
    Public CompanyVideosType As New cCompanyVideosType()
    ''' <summary>
    ''' Set in OnLoad rather than at construction, and the render code later calls ShowPageHeader,
    ''' ShowMessage and ShowPageFooter on it.
    ''' </summary>
    Public CompanyVideosType_edit As cCompanyVideosType_edit

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The base Load handling runs before the record is loaded and processed.
        MyBase.OnLoad(e)
        CompanyVideosType_edit = New cCompanyVideosType_edit(Me, CompanyVideosType)
        CompanyVideosType_edit.Page_Main()
    End Sub

    Public Class cCompanyVideosType
        Inherits cTable
        Public ReadOnly TypeID As cField = NewField("TypeID")
        Public ReadOnly TypeName As cField = NewField("TypeName")
        Public ReadOnly Sort As cField = NewField("Sort")
        Public ReadOnly Show As cField = NewField("Show")

        Public Sub New()
            MyBase.New("CompanyVideosType", "TypeID")
            ' Set once here, so the server check in ValidateForm and the client script both report
            ' the same Sort error text.
            Sort.FldErrMsg = Language.Phrase("IncorrectInteger")
        End Sub
    End Class

    ' Shows the record of TypeID in the form; the form's post (a_edit=U) saves it when valid
    Public Class cCompanyVideosType_edit
        Inherits cPage
        ''' <summary>
        ''' The same object as the base Table, held with its own type so the fields can be reached
        ''' without casting.
        ''' </summary>
        Private ReadOnly CompanyVideosType As cCompanyVideosType

        Public Sub New(page As AspNetMaker9_Travel_System_Centralized, table As cCompanyVideosType)
            MyBase.New(page, table, "CompanyVideosType_edit")
            CompanyVideosType = table
        End Sub

        Public Sub Page_Main()
            Dim form As Specialized.NameValueCollection = ParentPage.Request.Form
            ' Only the exact value "U" counts as a save; a missing or different a_edit just
            ' displays the record.
            Dim posted As Boolean = form("a_edit") = "U"
            ' The key comes from the hidden x_TypeID on a post and from the query string
            ' otherwise. For example, GET ?TypeID=7 loads row 7, and a post carrying x_TypeID=7
            ' targets row 7 whatever the query string holds.
            SetKeyFilter({If(posted, form("x_TypeID"), ParentPage.Request.QueryString("TypeID"))})
            Recordset = LoadRecordset()
            ' Only the first matching row is read; LoadRowValues fills the fields' CurrentValue,
            ' and on a post the form values overwrite all of them except TypeID.
            If Recordset.Read() Then LoadRowValues(Recordset)
            Recordset.Close()
            ' A zero count means nothing was found: the NoRecord message is set and the user is
            ' sent to ReturnUrl.
            If TotalRecs = 0 Then
                Message("Failure") = Language.Phrase("NoRecord")
                Page_Terminate(Table.ReturnUrl)
            End If
            With CompanyVideosType
                If posted Then
                    .TypeName.CurrentValue = form("x_TypeName")
                    .Sort.CurrentValue = form("x_Sort")
                    ' Browsers do not post an unchecked checkbox, so a missing x_Show becomes "0",
                    ' while a checked box posts "1".
                    .Show.CurrentValue = If(form("x_Show"), "0")
                    ' ValidateForm returns an empty string when every check passes, and the empty
                    ' Failure message is what lets the save go ahead.
                    Message("Failure") = ValidateForm()
                    If Message("Failure") = "" Then
                        ' The values bind to the ? markers in order. TypeID is the value from the
                        ' loaded row, not a form value copied in by this method.
                        ParentPage.ew_Command("UPDATE [dbo].[CompanyVideosType] SET [TypeName] = ?, [Sort] = ?, [Show] = ? WHERE [TypeID] = ?", .TypeName.CurrentValue, .Sort.CurrentValue, .Show.CurrentValue, .TypeID.CurrentValue).ExecuteNonQuery()
                        Message("Success") = Language.Phrase("UpdateSuccess")
                        Page_Terminate(Table.ReturnUrl)
                    End If
                End If
                ' After a failed validation, the posted values are still in CurrentValue, so the
                ' form shows the user's input along with the error text.
                .RowType = EW_ROWTYPE_EDIT
                ' Encoded because the render code writes EditValue directly inside value="...".
                ' Show has no EditValue; its checkbox state is read from CurrentValue.
                .TypeName.EditValue = ew_HtmlEncode(.TypeName.CurrentValue)
                .Sort.EditValue = ew_HtmlEncode(.Sort.CurrentValue)
            End With
        End Sub

        ' The checks of the page's ValidateForm script: TypeName and Sort required, Sort an integer
        Private Function ValidateForm() As String
            ' One entry per failed check. Joining an empty list gives "", which Page_Main reads as
            ' valid.
            Dim errors As New List(Of String)()
            With CompanyVideosType
                For Each fld As cField In {.TypeName, .Sort}
                    ' Convert.ToString turns Nothing into "", so a field missing from the post and
                    ' one holding only spaces both count as empty.
                    If Convert.ToString(fld.CurrentValue).Trim() = "" Then errors.Add(Language.Phrase("EnterRequiredField") & " - " & ew_HtmlEncode(fld.FldCaption))
                Next
                ' Runs only for a non-empty Sort, so a blank Sort gets just the required message.
                ' Only a leading sign is allowed: "12" and "-5" pass, while "3.5", " 5" and values
                ' outside the Integer range add FldErrMsg.
                If ew_NotEmpty(.Sort.CurrentValue) AndAlso Not Integer.TryParse(.Sort.CurrentValue, Globalization.NumberStyles.AllowLeadingSign, Nothing, Nothing) Then errors.Add(.Sort.FldErrMsg)
            End With
            ' An empty TypeName together with Sort "x" gives two messages separated by <br />.
            Return String.Join("<br />", errors)
        End Function
    End Class
End Class

Namespace ASP
''' <summary>
''' Renders the page markup into the master page's Content placeholder, using the code-behind's
''' table and page objects.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope>
Public Class CompanyVideosTypeedit
    Inherits Global.CompanyVideosTypeedit

    ''' <summary>
    ''' Shared by all instances and filled once by the first constructor; later instances reuse the
    ''' string resource and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/CompanyVideosTypeedit.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Six paths: this page, its code file, the menu control, the master page, and their
            ' code files, all registered as file dependencies of the page.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/CompanyVideosTypeedit.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/CompanyVideosTypeedit.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' The content placeholder is drawn by __RenderContent instead of through child controls.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Static markup comes from the shared string resource by offset and length, with dynamic
        ' values written in between.
        Me.WriteUTF8ResourceString(__w, 12253, 869, True)
        ' The captions sit inside JavaScript string literals, so they are JS-encoded. The script
        ' repeats ValidateForm's checks in the browser.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyVideosType.TypeName.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyVideosType.Sort.FldCaption))
        ' The client integer check skips a hidden Sort input. The server check in ValidateForm has
        ' no such exception.
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckInteger(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyVideosType.Sort.FldErrMsg))
        Me.WriteUTF8ResourceString(__w, 13122, 1118, True)
        __w.Write(vbCrLf & "CompanyVideosType_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 14240, 469, True)
        __w.Write(Language.Phrase("Edit"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(CompanyVideosType.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(CompanyVideosType.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' The Success and Failure messages set in Page_Main are shown above the form.
        CompanyVideosType_edit.ShowPageHeader()
        CompanyVideosType_edit.ShowMessage()
        Me.WriteUTF8ResourceString(__w, 14709, 464, True)
        ' Each field row is written only when its Visible flag is set.
        If CompanyVideosType.TypeName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_TypeName""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.TypeName.FldCaption)
            ' Only TypeName and Sort get the required marker, matching the required checks; Show
            ' has none.
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.TypeName.CellAttributes)
            __w.Write("><span id=""el_TypeName"">" & vbCrLf & "<input type=""text"" name=""x_TypeName"" id=""x_TypeName"" size=""80"" maxlength=""500"" value=""")
            __w.Write(CompanyVideosType.TypeName.EditValue)
            __w.Write("""")
            __w.Write(CompanyVideosType.TypeName.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyVideosType.TypeName.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Sort.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Sort.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Sort.CellAttributes)
            __w.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
            __w.Write(CompanyVideosType.Sort.EditValue)
            __w.Write("""")
            __w.Write(CompanyVideosType.Sort.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyVideosType.Sort.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Show.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Show.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Show.CellAttributes)
            __w.Write("><span id=""el_Show"">" & vbCrLf)
            ' Checked only when the value equals "1", so after a failed post with the box cleared,
            ' the "0" keeps it unchecked.
            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(CompanyVideosType.Show.CurrentValue, "1") Then
                selwrk = " checked=""checked"""
            Else
                selwrk = ""
            End If
            __w.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
            __w.Write(selwrk)
            __w.Write(CompanyVideosType.Show.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyVideosType.Show.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' The hidden x_TypeID sends the key back, and Page_Main filters on it when the form is
        ' posted.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_TypeID"" id=""x_TypeID"" value=""")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyVideosType.TypeID.CurrentValue))
        __w.Write(""" />" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("EditBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        CompanyVideosType_edit.ShowPageFooter()
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControlTree(ByVal __ctrl As CompanyVideosTypeedit)
        ' Code page 65001 is UTF-8, the same encoding as the resource chunks written by
        ' WriteUTF8ResourceString.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Content rendered for the master page's "Content" placeholder is built by
        ' __BuildControlContent.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points the page at the shared string resource that the WriteUTF8ResourceString calls
        ' read from.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1653681057
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
