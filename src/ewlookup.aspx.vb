' The lookup of the dynamic selection lists: it decrypts the lookup SQL that a page wrote with cTEA,
' puts one ? parameter a value of the parent list in place of {filter_value}, and answers the rows as
' JSON [[value, display text], ...]; SQL that needs a parent value gets none without one
Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class ewlookup
    Inherits AspNetMaker9_Travel_System_Centralized

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/ewlookup.aspx"
    End Sub

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        Dim sql As String = cTEA.Decrypt(Request.QueryString("s"), "YOUR_ENCRYPTION_KEY")
        Dim values As String() = If(Request.QueryString.GetValues("f"), New String() {})
        Dim rows As New ArrayList()
        If values.Length > 0 OrElse Not sql.Contains("{filter_value}") Then rows = ew_Rows(sql.Replace("{filter_value}", String.Join(",", Enumerable.Repeat("?", values.Length))), values)
        Response.ContentType = "application/json"
        writer.Write(New Script.Serialization.JavaScriptSerializer().Serialize(rows))
    End Sub
End Class
End Namespace
