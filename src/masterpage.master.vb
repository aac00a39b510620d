' The master page: the page head with the stylesheet, the script file and the phrase table that the
' script reads, and the placeholder "Content" that the pages render into
Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class masterpage_master
    Inherits MasterPage

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/masterpage.master"
        Me.ContentPlaceHolders.Add("content")
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The placeholder is filled from the content page's template before it is added, so the
        ' page's controls end up between the body tags.
        Dim content As New WebControls.ContentPlaceHolder() With {.ID = "Content"}
        If Me.ContentTemplates IsNot Nothing AndAlso Me.ContentTemplates("Content") IsNot Nothing Then CType(Me.ContentTemplates("Content"), ITemplate).InstantiateIn(content)
        Dim parser As IParserAccessor = Me
        ' The head literal, the placeholder and the closing literal are added in that order to
        ' form the document; the phrase table is serialized as a JSON object and passed to
        ' ew_Language.
        parser.AddParsedSubObject(New LiteralControl("<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "<head>" & vbCrLf & "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & "<title>Travel System</title>" & vbCrLf & "<link rel=""stylesheet"" type=""text/css"" href=""ew.css"" />" & vbCrLf & "<script type=""text/javascript"" src=""ew.js""></script>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "var ewLanguage = new ew_Language(" & New Script.Serialization.JavaScriptSerializer().Serialize(AspNetMaker9_Travel_System_Centralized.Language.Phrases) & ");" & vbCrLf & "</script>" & vbCrLf & "</head>" & vbCrLf & "<body>" & vbCrLf))
        parser.AddParsedSubObject(content)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub
End Class
End Namespace
