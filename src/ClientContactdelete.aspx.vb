' Renders a confirmation page for deleting ClientContact records. It lists the chosen rows
' read-only inside a form that posts their keys back for deletion. The outer class holds the table
' definition and, on load, builds the delete-page object that RenderContent relies on. The ASP
' subclass wires RenderContent into the master page's "Content" placeholder, so rendering happens
' after OnLoad. RenderContent loads the recordset, sends the user back to the list when it is
' empty, and otherwise writes one grid row per record and closes the recordset.
Imports System.Web.UI

' The code-behind of the ClientContact delete page
Public Class ClientContactdelete
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' One table instance is shared by the header captions and every rendered row, so its per-row
    ''' state is reset inside the loop.
    ''' </summary>
    Public ClientContact As New cClientContact()
    Public ClientContact_delete As cDeletePage

    ''' <summary>
    ''' The base OnLoad runs first, and then the delete-page object is bound to the table under the
    ''' id "ClientContact_delete"; RenderContent reads ClientContact_delete and fails if this has
    ''' not run.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ClientContact_delete = NewDeletePage(ClientContact, "ClientContact_delete")
    End Sub

    ''' <summary>
    ''' Describes the ClientContact table and its fields; the base constructor gets the table name
    ''' and "ClientContactID" as the key field, which the grid itself never displays.
    ''' </summary>
    Public Class cClientContact
        Inherits cTable
        Public ReadOnly ClientContactID As cField = NewField("ClientContactID")
        Public ReadOnly CompanyID As cField = NewField("CompanyID")
        Public ReadOnly RegisteredFromApplicationID As cField = NewField("RegisteredFromApplicationID")
        Public ReadOnly ClientID As cField = NewField("ClientID")
        Public ReadOnly ClientContactTypeID As cField = NewField("ClientContactTypeID")
        Public ReadOnly Contact As cField = NewField("Contact")
        Public ReadOnly IsActive As cField = NewField("IsActive")
        Public ReadOnly Sort As cField = NewField("Sort")
        Public ReadOnly CreateDate As cField = NewField("CreateDate")

        Public Sub New()
            MyBase.New("ClientContact", "ClientContactID")
        End Sub
    End Class
End Class

Namespace ASP
Public Class ClientContactdelete
    Inherits Global.ClientContactdelete

    Private Shared initialized As Boolean
    ''' <summary>
    ''' Shared across all instances: the resource is read only by the first constructor call,
    ''' guarded by the initialized flag.
    ''' </summary>
    Private Shared stringResource As Object

    Public Sub New()
        AppRelativeVirtualPath = "~/Admin/ClientContactdelete.aspx"
        If Not initialized Then
            stringResource = ReadStringResource()
            initialized = True
        End If
        ' ScriptTimeout is measured in seconds and is set on every page instance.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Called when the content template is built; it swaps the control's normal rendering for
    ''' RenderContent.
    ''' </summary>
    Private Sub BuildControlContent(ByVal ctrl As Control)
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
    End Sub

    Private Sub RenderContent(ByVal w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Copies fixed chunks of the page's string resource, found by offset and length, around
        ' the client-side validation flag written in between.
        WriteUTF8ResourceString(w, 2029, 574, True)
        w.Write(vbCrLf & "ClientContact_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        WriteUTF8ResourceString(w, 2603, 350, True)

        ' Load records for display
        ClientContact_delete.Recordset = ClientContact_delete.LoadRecordset()
        ' An empty selection ends the page early: any open recordset is closed and disposed, and
        ' control passes to Page_Terminate with the list page as the target.
        If ClientContact_delete.TotalRecs <= 0 Then ' No record found, exit
            If ClientContact_delete.Recordset IsNot Nothing Then
                ClientContact_delete.Recordset.Close()
                ClientContact_delete.Recordset.Dispose()
            End If
            ClientContact_delete.Page_Terminate("ClientContactlist.aspx") ' Return to list
        End If

        w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        w.Write(Language.Phrase("Delete"))
        w.Write("&nbsp;")
        w.Write(Language.Phrase("TblTypeTABLE"))
        ' The heading reads as the localized "Delete", a space, the table-type phrase and then the
        ' table caption.
        w.Write(ClientContact.TableCaption)
        w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        w.Write(ClientContact.ReturnUrl)
        w.Write(""">")
        w.Write(Language.Phrase("GoBack"))
        w.Write("</a></p>" & vbCrLf)
        ' The page header and any pending message, such as the outcome of a delete attempt, are
        ' shown above the form.
        ClientContact_delete.ShowPageHeader()
        ClientContact_delete.ShowMessage()
        ' The hidden "t" and "a_delete" values are posted with the key fields when the submit
        ' button is pressed.
        w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""ClientContact"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)

        Dim keyValue As String
        ' Writes one hidden "key_m" input per selected record; a composite key arrives as a string
        ' array and is joined with commas, so {"5","12"} becomes "5,12", and the value is
        ' HTML-encoded before it is written.
        For Each key As Object In ClientContact_delete.RecKeys
            If IsArray(key) Then
                keyValue = String.Join(",", CType(key, String()))
            Else
                keyValue = Convert.ToString(key)
            End If
            w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
            w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyValue))
            w.Write(""" />" & vbCrLf)
        Next

        w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        ' Extra table markup from the table object is inserted before the header row.
        w.Write(ClientContact.TableCustomInnerHtml)
        w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.CompanyID.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.RegisteredFromApplicationID.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.ClientID.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.ClientContactTypeID.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.Contact.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.IsActive.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.Sort.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        w.Write(ClientContact.CreateDate.FldCaption)
        w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)

        ' RecCnt is restarted so it counts only the rows rendered in this pass.
        ClientContact_delete.RecCnt = 0
        ' Each row runs in a fixed order: clear attributes left over from the previous row, switch
        ' to view mode, load the field values, then RenderRow fills in the display values and
        ' attributes that the writes below read.
        While ClientContact_delete.Recordset.Read()
            ClientContact_delete.RecCnt += 1

            ' Set row properties
            ClientContact.ResetAttrs()
            ClientContact.RowType = EW_ROWTYPE_VIEW

            ' Get the field contents
            ClientContact_delete.LoadRowValues(ClientContact_delete.Recordset)

            ' Render row
            ClientContact_delete.RenderRow()

            w.Write(vbCrLf & vbTab & "<tr")
            w.Write(ClientContact.RowAttributes)
            w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.CompanyID.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.CompanyID.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.CompanyID.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.RegisteredFromApplicationID.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.RegisteredFromApplicationID.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.RegisteredFromApplicationID.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.ClientID.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.ClientID.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.ClientID.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.ClientContactTypeID.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.ClientContactTypeID.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.ClientContactTypeID.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.Contact.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.Contact.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.Contact.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.IsActive.CellAttributes)
            w.Write(">" & vbCrLf)
            ' The box is checked only when the value's string form is exactly "1"; an integer 1
            ' gives "1" and is checked, while a Boolean True converts to "True" and is not.
            If Convert.ToString(ClientContact.IsActive.CurrentValue) = "1" Then
                w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                w.Write(ClientContact.IsActive.ListViewValue)
                ' The checkbox is disabled, and its onclick reset keeps the box from being
                ' toggled, so it only shows the state.
                w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                w.Write(ClientContact.IsActive.ListViewValue)
                w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.Sort.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.Sort.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.Sort.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            w.Write(ClientContact.CreateDate.CellAttributes)
            w.Write(">" & vbCrLf & "<div")
            w.Write(ClientContact.CreateDate.ViewAttributes)
            w.Write(">")
            w.Write(ClientContact.CreateDate.ListViewValue)
            w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End While
        ' The recordset is released once all rows are written; the empty case was already released
        ' above.
        ClientContact_delete.Recordset.Close()
        ClientContact_delete.Recordset.Dispose()

        w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
        ' The localized delete phrase is passed through ew_BtnCaption before it is used as the
        ' submit button's caption.
        w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
        w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ClientContact_delete.ShowPageFooter()
        ' Writes an empty startup script block for table-specific client code.
        w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    Private Sub BuildControlTree(ByVal ctrl As ClientContactdelete)
        ' Code page 65001 makes the response UTF-8, which matches the UTF-8 resource writes in
        ' RenderContent.
        ctrl.CodePage = 65001
        ctrl.MasterPageFile = "masterpage.master"
        InitializeCulture()
        ' Registers the template for the master page's "Content" placeholder; building it calls
        ' BuildControlContent, which hooks up RenderContent.
        AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The string resource pointer is set before the control tree is built, because the offsets
    ''' used in RenderContent are read from it.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        SetStringResourcePointer(stringResource, 0)
        BuildControlTree(Me)
    End Sub

End Class
End Namespace
