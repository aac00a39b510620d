' Shared helpers for the tests: rows in the database over ODBC, pages over HTTP. ./run test starts the site first.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Site
    Public ReadOnly BaseUrl As String = "http://127.0.0.1:" & Env("HTTP_PORT", "8080") & "/Admin/"
    Public ReadOnly ConnectionString As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=" & Env("DB_PORT", "3307") & ";Database=dbo;User=root;Password=;"

    Private Function Env(name As String, fallback As String) As String
        Dim v = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(v), fallback, v)
    End Function

    Private Function Command(c As OdbcConnection, sql As String, values As Object()) As OdbcCommand
        Dim cmd As New OdbcCommand(sql, c)
        For Each v In values
            cmd.Parameters.AddWithValue("", If(v, DBNull.Value))
        Next
        Return cmd
    End Function

    Private Function Open() As OdbcConnection
        Dim c As New OdbcConnection(ConnectionString)
        c.Open()
        Return c
    End Function

    ' Runs SQL with ? parameters; returns the rows affected.
    Public Function Exec(sql As String, ParamArray values As Object()) As Integer
        Using c = Open()
            Return Command(c, sql, values).ExecuteNonQuery()
        End Using
    End Function

    ' The first column of the first row (Nothing when there is no row).
    Public Function Scalar(sql As String, ParamArray values As Object()) As Object
        Using c = Open()
            Return Command(c, sql, values).ExecuteScalar()
        End Using
    End Function

    ' Runs an INSERT and returns the new AUTO_INCREMENT key.
    Public Function Insert(sql As String, ParamArray values As Object()) As Integer
        Using c = Open()
            Command(c, sql, values).ExecuteNonQuery()
            Return CInt(New OdbcCommand("SELECT LAST_INSERT_ID()", c).ExecuteScalar())
        End Using
    End Function

    ' The values of the inputs named name in a page, in order.
    Public Function FieldValues(body As String, name As String) As String()
        Return Text.RegularExpressions.Regex.Matches(body, "name=""" & name & """[^>]*? value=""([^""]*)""").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    ' A text unique to this test run, for values the test looks for in a page.
    Public Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function
End Module

' One browser: its own cookies (so its own session); follows no redirect.
Public Class Browser
    Public Cookies As New CookieContainer()
    Public Status As Integer
    Public Location As String
    Public Body As String

    ' GET BaseUrl & path; returns the body.
    Public Function [Get](path As String) As String
        Return Send(path, Nothing)
    End Function

    ' POST form fields given as name, value, name, value, ... (a name may repeat); returns the body.
    Public Function Post(path As String, ParamArray fields As Object()) As String
        Dim parts As New List(Of String)
        For i = 0 To fields.Length - 2 Step 2
            parts.Add(Uri.EscapeDataString(CStr(fields(i))) & "=" & Uri.EscapeDataString(CStr(fields(i + 1))))
        Next
        Return Send(path, String.Join("&", parts))
    End Function

    Private Function Send(path As String, form As String) As String
        Dim req = CType(WebRequest.Create(BaseUrl & path), HttpWebRequest)
        req.CookieContainer = Cookies
        req.AllowAutoRedirect = False
        If form IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Using s = req.GetRequestStream(), w As New StreamWriter(s)
                w.Write(form)
            End Using
        End If
        Dim resp As HttpWebResponse
        Try
            resp = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            resp = CType(ex.Response, HttpWebResponse)
        End Try
        Using resp
            Status = CInt(resp.StatusCode)
            Location = resp.Headers("Location")
            Body = New StreamReader(resp.GetResponseStream(), Text.Encoding.UTF8).ReadToEnd()
        End Using
        Return Body
    End Function
End Class
