<%@ Page MasterPageFile="masterpage.master" Language="vb" AutoEventWireup="false" CodeFile="MailingListdelete.aspx.vb" Inherits="MailingListdelete" Debug="true" CodePage="65001" %>
<asp:Content ID="Content" ContentPlaceHolderID="Content" Runat="Server">
<% WriteUTF8ResourceString(__w, 4679, 560, true) %>
MailingList_delete.ValidateRequired = true; // uses JavaScript validation
<% WriteUTF8ResourceString(__w, 5239, 346, true) %>
<% 
    MailingList_delete.Recordset = MailingList_delete.LoadRecordset() ' Load Recordset 
    If MailingList_delete.TotalRecs <= 0 Then ' No record found, exit
        If Not (MailingList_delete.Recordset Is Nothing) Then
            MailingList_delete.Recordset.Close()
            MailingList_delete.Recordset.Dispose()
        End If
        MailingList_delete.Page_Terminate("MailingListlist.aspx") ' Return to list
    End If
%>
<p class="aspnetmaker ewTitle"><%=Language.Phrase("Delete")%>&nbsp;<%=Language.Phrase("TblTypeTABLE")%><%=MailingList.TableCaption%></p>
<p class="aspnetmaker"><a href="<%=MailingList.ReturnUrl%>"><%=Language.Phrase("GoBack")%></a></p>
<%
    MailingList_delete.ShowPageHeader()
    MailingList_delete.ShowMessage()
%>
<form method="post">
<p />
<input type="hidden" name="t" id="t" value="MailingList" />
<input type="hidden" name="a_delete" id="a_delete" value="D" />
<% For Each key As Object In MailingList_delete.RecKeys 
        Dim sKeyName As String
        If IsArray(key) Then 
            sKeyName = String.Join(",", CType(key, String()))
        Else
            sKeyName = Convert.ToString(key)
        End If
%>
<input type="hidden" name="key_m" id="key_m" value="<%=ew_HtmlEncode(sKeyName) %>" />
<% Next %>
<table class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable ewTableSeparate">
<%=MailingList.TableCustomInnerHtml %>
	<thead>
	<tr class="ewTableHeader">
		<td valign="top"><%=MailingList.RegisterDate.FldCaption%></td>
		<td valign="top"><%=MailingList.zName.FldCaption%></td>
		<td valign="top"><%=MailingList.CompanyName.FldCaption%></td>
		<td valign="top"><%=MailingList.MobileNo.FldCaption%></td>
		<td valign="top"><%=MailingList.zEmail.FldCaption%></td>
		<td valign="top"><%=MailingList.Active.FldCaption%></td>
		<td valign="top"><%=MailingList.Remove.FldCaption%></td>
	</tr>
	</thead>
	<tbody>
<%
MailingList_delete.RecCnt = 0
While MailingList_delete.Recordset.Read()
    MailingList_delete.RecCnt += 1
	MailingList.ResetAttrs()
	MailingList.RowType = EW_ROWTYPE_VIEW

	' Get the field contents
	MailingList_delete.LoadRowValues(MailingList_delete.Recordset)

	' Render row
	MailingList_delete.RenderRow()
%>
	<tr<%=MailingList.RowAttributes%>>
		<td<%=MailingList.RegisterDate.CellAttributes%>>
<div<%=MailingList.RegisterDate.ViewAttributes%>><%=MailingList.RegisterDate.ListViewValue%></div>
</td>
		<td<%=MailingList.zName.CellAttributes%>>
<div<%=MailingList.zName.ViewAttributes%>><%=MailingList.zName.ListViewValue%></div>
</td>
		<td<%=MailingList.CompanyName.CellAttributes%>>
<div<%=MailingList.CompanyName.ViewAttributes%>><%=MailingList.CompanyName.ListViewValue%></div>
</td>
		<td<%=MailingList.MobileNo.CellAttributes%>>
<div<%=MailingList.MobileNo.ViewAttributes%>><%=MailingList.MobileNo.ListViewValue%></div>
</td>
		<td<%=MailingList.zEmail.CellAttributes%>>
<div<%=MailingList.zEmail.ViewAttributes%>>
<% If ew_NotEmpty(MailingList.zEmail.LinkAttributes) Then %>
<a<%=MailingList.zEmail.LinkAttributes%>><%=MailingList.zEmail.ListViewValue%></a>
<% Else %><%=MailingList.zEmail.ListViewValue%>
<% End If %>
</div>
</td>
		<td<%=MailingList.Active.CellAttributes%>>
<% If Convert.ToString(MailingList.Active.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%=MailingList.Active.ListViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%=MailingList.Active.ListViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If %></td>
		<td<%=MailingList.Remove.CellAttributes%>>
<% If Convert.ToString(MailingList.Remove.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%=MailingList.Remove.ListViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%=MailingList.Remove.ListViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If %></td>
	</tr>
<%
End While
MailingList_delete.Recordset.Close()
MailingList_delete.Recordset.Dispose()
%>
	</tbody>
</table>
</div>
</td></tr></table>
<p />
<input type="submit" name="Action" id="Action" value="<%=ew_BtnCaption(Language.Phrase("DeleteBtn")) %>" />
</form>
<%
MailingList_delete.ShowPageFooter()
%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
