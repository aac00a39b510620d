' The code-behind of the MailingList delete page
Public Class MailingListdelete
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Created with each page instance; OnLoad passes this same object to the delete page, so the
    ''' captions, attributes and values that the render reads are the ones the delete page fills in.
    ''' </summary>
    Public MailingList As New cMailingList()
    ''' <summary>
    ''' Stays Nothing until OnLoad runs, and the content render uses it without a check, so the
    ''' page's load must run before rendering.
    ''' </summary>
    Public MailingList_delete As cDeletePage

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The name string is passed along with the table, so later calls on MailingList_delete
        ' work on the same cMailingList instance that the markup reads.
        MailingList_delete = NewDeletePage(MailingList, "MailingList_delete")
    End Sub

    Public Class cMailingList
        Inherits cTable
        Public ReadOnly MailingListID As cField = NewField("MailingListID")
        Public ReadOnly RegisterDate As cField = NewField("RegisterDate")
        Public ReadOnly zName As cField = NewField("zName", "Name")
        Public ReadOnly CompanyName As cField = NewField("CompanyName")
        Public ReadOnly MobileNo As cField = NewField("MobileNo")
        Public ReadOnly zEmail As cField = NewField("zEmail", "Email")
        Public ReadOnly Active As cField = NewField("Active")
        Public ReadOnly Remove As cField = NewField("Remove")

        Public Sub New()
            ' Passes the table name and the name of the MailingListID field to cTable.
            MyBase.New("MailingList", "MailingListID")
        End Sub

        ' The e-mail address links to mailto:
        Public Overrides Sub Row_Rendered()
            If RowType = EW_ROWTYPE_VIEW AndAlso ew_NotEmpty(zEmail.CurrentValue) Then zEmail.LinkAttrs("href") = "mailto:" & Convert.ToString(zEmail.CurrentValue)
        End Sub
    End Class
End Class

Namespace ASP
Partial Class MailingListdelete
    Inherits Global.MailingListdelete

    ''' <summary>
    ''' These are shared by all instances; the first constructor fills them, and every later
    ''' instance reuses them in FrameworkInitialize.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/MailingListdelete.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' A VB array bound of 5 gives six slots, indexes 0 through 5, one for each path below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/MailingListdelete.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/MailingListdelete.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' The value is in seconds and is set on every construction, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' The content is written by a delegate at render time instead of being built as child
        ' controls, which is why the markup below is produced by direct writer calls.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf)
        ' Copies a block of the page's string resource; it depends on SetStringResourcePointer
        ' having run in FrameworkInitialize.
        WriteUTF8ResourceString(__w, 4679, 560, True)
        __w.Write(vbCrLf & "MailingList_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        WriteUTF8ResourceString(__w, 5239, 346, True)
        __w.Write(vbCrLf)
        ' The recordset is loaded here, during rendering, so TotalRecs is known only from this
        ' point on.
        MailingList_delete.Recordset = MailingList_delete.LoadRecordset() ' Load Recordset 
        If MailingList_delete.TotalRecs <= 0 Then ' No record found, exit
            If Not (MailingList_delete.Recordset Is Nothing) Then
                MailingList_delete.Recordset.Close()
                MailingList_delete.Recordset.Dispose()
            End If
            ' With no matching records, the recordset is released first and the list page is
            ' handed to Page_Terminate.
            MailingList_delete.Page_Terminate("MailingListlist.aspx") ' Return to list
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("Delete"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(MailingList.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(MailingList.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        MailingList_delete.ShowPageHeader()
        MailingList_delete.ShowMessage()
        ' The form has no action attribute, so it posts back to this page with t=MailingList and
        ' a_delete=D.
        __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""MailingList"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
        ' One hidden key_m input is written for each selected record; the count of these inputs
        ' equals the count of keys in RecKeys.
        For Each key As Object In MailingList_delete.RecKeys
            Dim sKeyName As String
            If IsArray(key) Then
                ' Composite keys arrive as string arrays and are joined with commas; for example,
                ' {"3","7"} is written as "3,7".
                sKeyName = String.Join(",", CType(key, String()))
            Else
                sKeyName = Convert.ToString(key)
            End If
            __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
            ' Keys are HTML-encoded because they are written inside an attribute value.
            __w.Write(ew_HtmlEncode(sKeyName))
            __w.Write(""" />" & vbCrLf)
        Next
        __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        __w.Write(MailingList.TableCustomInnerHtml)
        __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.RegisterDate.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.zName.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.CompanyName.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.MobileNo.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.zEmail.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.Active.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(MailingList.Remove.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
        ' RecCnt counts the rows actually read from the recordset, which may differ from the
        ' number of key_m inputs written above.
        MailingList_delete.RecCnt = 0
        While MailingList_delete.Recordset.Read()
            MailingList_delete.RecCnt += 1
            ' Attributes are cleared for each row so that values such as the mailto href from the
            ' previous row do not carry over.
            MailingList.ResetAttrs()
            ' RowType is set before loading and rendering so that view-only logic such as
            ' Row_Rendered's link applies to this row.
            MailingList.RowType = EW_ROWTYPE_VIEW

            ' Get the field contents
            MailingList_delete.LoadRowValues(MailingList_delete.Recordset)

            ' Render row
            MailingList_delete.RenderRow()
            __w.Write(vbCrLf & vbTab & "<tr")
            __w.Write(MailingList.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.RegisterDate.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(MailingList.RegisterDate.ViewAttributes)
            __w.Write(">")
            __w.Write(MailingList.RegisterDate.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.zName.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(MailingList.zName.ViewAttributes)
            __w.Write(">")
            __w.Write(MailingList.zName.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.CompanyName.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(MailingList.CompanyName.ViewAttributes)
            __w.Write(">")
            __w.Write(MailingList.CompanyName.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.MobileNo.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(MailingList.MobileNo.ViewAttributes)
            __w.Write(">")
            __w.Write(MailingList.MobileNo.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.zEmail.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(MailingList.zEmail.ViewAttributes)
            __w.Write(">" & vbCrLf)
            ' The value is wrapped in an anchor only when link attributes exist; for example, when
            ' Row_Rendered has set the href, and otherwise it is written as plain text.
            If ew_NotEmpty(MailingList.zEmail.LinkAttributes) Then
                __w.Write(vbCrLf & "<a")
                __w.Write(MailingList.zEmail.LinkAttributes)
                __w.Write(">")
                __w.Write(MailingList.zEmail.ListViewValue)
                __w.Write("</a>" & vbCrLf)
            Else
                __w.Write(MailingList.zEmail.ListViewValue)
                __w.Write(vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.Active.CellAttributes)
            __w.Write(">" & vbCrLf)
            ' Only the string "1" ticks the box; a null value converts to "" and, like any other
            ' value, leaves the box unticked.
            If Convert.ToString(MailingList.Active.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(MailingList.Active.ListViewValue)
                ' The box is disabled and resets the form on click, so it only shows the value and
                ' cannot change it.
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(MailingList.Active.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(MailingList.Remove.CellAttributes)
            __w.Write(">" & vbCrLf)
            ' Uses the same "1" test as Active; every other value, including null, shows an
            ' unticked box.
            If Convert.ToString(MailingList.Remove.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(MailingList.Remove.ListViewValue)
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(MailingList.Remove.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End While
        ' The recordset is closed only after the loop has read every row.
        MailingList_delete.Recordset.Close()
        MailingList_delete.Recordset.Dispose()
        __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
        ' The label for the button comes from the language phrase "DeleteBtn" and is passed
        ' through ew_BtnCaption before being written.
        __w.Write(ew_BtnCaption(Language.Phrase("DeleteBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' The footer is written after the form closes, so it appears outside the posted form.
        MailingList_delete.ShowPageFooter()
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As MailingListdelete)
        ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in the content.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Registers the delegate that builds the "Content" region of masterpage.master.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points the page at the shared resource read in the constructor; the
        ' WriteUTF8ResourceString calls read from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Attaches the dependency list that the first constructor prepared once.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1180386243
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' Passes the request straight to the base page's handling without adding any steps.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
