' The delete pages show the records chosen, delete them on the post of their form and go back
' to their list.
Public Class DeleteTests
    <Theory>
    <InlineData("ClientContact", "INSERT INTO ClientContact (Contact) VALUES (?)")>
    <InlineData("MailingList", "INSERT INTO MailingList (Name) VALUES (?)")>
    <InlineData("CompanyRequestRegeister", "INSERT INTO CompanyRequestRegeister (CompanyName) VALUES (?)")>
    Public Sub PostOfTheFormDeletesTheRecordsShown(table As String, insertSql As String)
        ' Three records are made, but only the first two are chosen, so the surviving third shows
        ' that the delete is limited to the posted keys.
        Dim values = {Unique("a"), Unique("b"), Unique("c")}
        Dim ids = values.Select(Function(v) Insert(insertSql, v)).ToArray()
        Dim b As New Browser()
        Dim body = b.Get(table & "delete.aspx?key_m=" & ids(0) & "&key_m=" & ids(1))
        Assert.Contains(values(0), body)
        Assert.Contains(values(1), body)
        ' The page must carry the chosen keys back as key_m form fields, in order.
        Dim keys = FieldValues(body, "key_m")
        Assert.Equal({CStr(ids(0)), CStr(ids(1))}, keys)
        ' Posts back the form's own a_delete value with the keys; success must redirect with 302
        ' to the table's list.
        b.Post(table & "delete.aspx", "a_delete", FieldValues(body, "a_delete")(0), "key_m", keys(0), "key_m", keys(1))
        Assert.Equal(302, b.Status)
        Assert.EndsWith("/Admin/" & table & "list.aspx", b.Location)
        ' Of the three ids, the query must find only the third, the one not posted.
        Assert.Equal(ids(2), CInt(Scalar("SELECT " & table & "ID FROM " & table & " WHERE " & table & "ID IN (?, ?, ?)", ids(0), ids(1), ids(2))))
    End Sub

    <Fact>
    Public Sub KeysMatchingNothingGoBackToTheList()
        Dim id = Insert("INSERT INTO ClientContact (Contact) VALUES ('kept')")
        Dim b As New Browser()
        ' A key that matches no record must also end at the list.
        b.Post("ClientContactdelete.aspx", "a_delete", "D", "key_m", id + 1000000)
        Assert.Equal(302, b.Status)
        Assert.EndsWith("/Admin/ClientContactlist.aspx", b.Location)
        ' A request with no key at all goes back to the list.
        b.Get("ClientContactdelete.aspx")
        Assert.EndsWith("/Admin/ClientContactlist.aspx", b.Location)
        Assert.Equal(id, CInt(Scalar("SELECT ClientContactID FROM ClientContact WHERE ClientContactID = ?", id)))
    End Sub

    <Fact>
    Public Sub FailedDeleteShowsTheRecordsWithTheMessage()
        Dim name = Unique("kept")
        Dim id = Insert("INSERT INTO CompanyRequestRegeister (CompanyName) VALUES (?)", name)
        ' The trigger makes the DELETE fail, so the page must answer 200 with the database's
        ' message and still show the record.
        Exec("CREATE TRIGGER NoDelete BEFORE DELETE ON CompanyRequestRegeister FOR EACH ROW SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'delete refused'")
        Try
            Dim b As New Browser()
            Dim body = b.Post("CompanyRequestRegeisterdelete.aspx", "a_delete", "D", "key_m", id)
            Assert.Equal(200, b.Status)
            Assert.Contains("delete refused", body)
            Assert.Contains(name, body)
        Finally
            ' Drops the trigger even when an assertion fails, so later tests can delete.
            Exec("DROP TRIGGER NoDelete")
        End Try
    End Sub

    <Fact>
    Public Sub MailingListEmailLinksToMailto()
        Dim email = Unique("m") & "@example.com"
        Dim id = Insert("INSERT INTO MailingList (Name, Email) VALUES ('n', ?)", email)
        ' The key comes by name in the query string here, and the e-mail must render as a mailto
        ' link.
        Assert.Contains("<a href=""mailto:" & email & """>" & email & "</a>", New Browser().Get("MailingListdelete.aspx?MailingListID=" & id))
    End Sub
End Class
