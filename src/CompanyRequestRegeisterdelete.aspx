<%@ Page Language="VB" MasterPageFile="masterpage.master" AutoEventWireup="false" CodeFile="CompanyRequestRegeisterdelete.aspx.vb" Inherits="CompanyRequestRegeisterdelete" %>
<asp:Content ID="content" ContentPlaceHolderID="Content" Runat="Server">
<STYLE type="text/css">
<!--
@media print { .ewPager, .ewAddOptPanel, .ewSearchPanel, .ewAlertPanel, .ewAlert, .ewOptionPanel, .ewOptionColumn { display: none; } }
-->
</STYLE>
<script type="text/javascript">
<!--
var CompanyRequestRegeister_delete = new ew_Page("CompanyRequestRegeister_delete");
CompanyRequestRegeister_delete.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<% CompanyRequestRegeister_delete.Recordset = CompanyRequestRegeister_delete.LoadRecordset()
If CompanyRequestRegeister_delete.TotalRecs <= 0 Then ' No record found, exit
	If Not CompanyRequestRegeister_delete.Recordset Is Nothing Then
		CompanyRequestRegeister_delete.Recordset.Close()
		CompanyRequestRegeister_delete.Recordset.Dispose()
	End If
	Call CompanyRequestRegeister_delete.Page_Terminate("CompanyRequestRegeisterlist.aspx") ' Return to list
End If %>
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Delete") %>&nbsp;<%= Language.Phrase("TblTypeTABLE") %><%= CompanyRequestRegeister.TableCaption %></p>
<p class="aspnetmaker"><a href="<%= CompanyRequestRegeister.ReturnUrl %>"><%= Language.Phrase("GoBack") %></a></p>
<% CompanyRequestRegeister_delete.ShowPageHeader() %>
<% CompanyRequestRegeister_delete.ShowMessage() %>
<form method="post">
<p />
<input type="hidden" name="t" id="t" value="CompanyRequestRegeister" />
<input type="hidden" name="a_delete" id="a_delete" value="D" />
<% Dim sKey As String
For Each key As Object In CompanyRequestRegeister_delete.RecKeys
	If IsArray(key) Then
		sKey = String.Join(",", CType(key, String()))
	Else
		sKey = Convert.ToString(key)
	End If %>
<input type="hidden" name="key_m" id="key_m" value="<%= ew_HtmlEncode(sKey) %>" />
<% Next %>
<table class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable ewTableSeparate">
<%= CompanyRequestRegeister.TableCustomInnerHtml %>
	<thead>
	<tr class="ewTableHeader">
		<td valign="top"><%= CompanyRequestRegeister.CompanyName.FldCaption %></td>
		<td valign="top"><%= CompanyRequestRegeister.CompanyPhone.FldCaption %></td>
		<td valign="top"><%= CompanyRequestRegeister.IsConfirmed.FldCaption %></td>
		<td valign="top"><%= CompanyRequestRegeister.RegisterDate.FldCaption %></td>
	</tr>
	</thead>
	<tbody>
<%
CompanyRequestRegeister_delete.RecCnt = 0
Do While CompanyRequestRegeister_delete.Recordset.Read()
	CompanyRequestRegeister_delete.RecCnt = CompanyRequestRegeister_delete.RecCnt + 1

	' Set row properties
	CompanyRequestRegeister.ResetAttrs()
	CompanyRequestRegeister.RowType = EW_ROWTYPE_VIEW

	' Get the field contents
	CompanyRequestRegeister_delete.LoadRowValues(CompanyRequestRegeister_delete.Recordset)

	' Render row
	CompanyRequestRegeister_delete.RenderRow()
%>
	<tr<%= CompanyRequestRegeister.RowAttributes %>>
		<td<%= CompanyRequestRegeister.CompanyName.CellAttributes %>>
<div<%= CompanyRequestRegeister.CompanyName.ViewAttributes %>>
<% If ew_NotEmpty(CompanyRequestRegeister.CompanyName.LinkAttributes) Then %>
<a<%= CompanyRequestRegeister.CompanyName.LinkAttributes %>><%= CompanyRequestRegeister.CompanyName.ListViewValue %></a>
<% Else %>
<%= CompanyRequestRegeister.CompanyName.ListViewValue %>
<% End If %>
</div>
</td>
		<td<%= CompanyRequestRegeister.CompanyPhone.CellAttributes %>>
<div<%= CompanyRequestRegeister.CompanyPhone.ViewAttributes %>><%= CompanyRequestRegeister.CompanyPhone.ListViewValue %></div>
</td>
		<td<%= CompanyRequestRegeister.IsConfirmed.CellAttributes %>>
<% If Convert.ToString(CompanyRequestRegeister.IsConfirmed.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%= CompanyRequestRegeister.IsConfirmed.ListViewValue %>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%= CompanyRequestRegeister.IsConfirmed.ListViewValue %>" onclick="this.form.reset();" disabled="disabled" />
<% End If %>
</td>
		<td<%= CompanyRequestRegeister.RegisterDate.CellAttributes %>>
<div<%= CompanyRequestRegeister.RegisterDate.ViewAttributes %>><%= CompanyRequestRegeister.RegisterDate.ListViewValue %></div>
</td>
	</tr>
<% Loop
CompanyRequestRegeister_delete.Recordset.Close()
CompanyRequestRegeister_delete.Recordset.Dispose() %>
	</tbody>
</table>
</div>
</td></tr></table>
<p />
<input type="submit" name="Action" id="Action" value="<%= ew_BtnCaption(Language.Phrase("DeleteBtn")) %>" />
</form>
<% CompanyRequestRegeister_delete.ShowPageFooter() %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
