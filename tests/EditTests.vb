' The video type edit page saves a valid post and refuses an invalid one.
Public Class EditTests
    Private Function NewType() As Integer
        ' Each test makes its own record with the values Old, 1 and 1, which Saved reads back as
        ' "Old|1|1".
        Return Insert("INSERT INTO CompanyVideosType (TypeName, Sort, [Show]) VALUES ('Old', 1, 1)")
    End Function

    Private Function Saved(id As Integer) As String
        Return CStr(Scalar("SELECT CONCAT(TypeName, '|', Sort, '|', [Show]) FROM CompanyVideosType WHERE TypeID = ?", id))
    End Function

    <Fact>
    Public Sub ValidPostUpdatesTheRecord()
        Dim id = NewType(), name = Unique("Type")
        Dim b As New Browser()
        Dim body = b.Get("CompanyVideosTypeedit.aspx?TypeID=" & id)
        ' x_Show is not posted, so the saved value is expected as 0.
        b.Post("CompanyVideosTypeedit.aspx", "a_edit", FieldValues(body, "a_edit")(0), "x_TypeID", FieldValues(body, "x_TypeID")(0), "x_TypeName", name, "x_Sort", "7")
        Assert.Equal(302, b.Status)
        Assert.EndsWith("/Admin/CompanyVideosTypelist.aspx", b.Location)
        Assert.Equal(name & "|7|0", Saved(id))
    End Sub

    <Fact>
    Public Sub InvalidPostsAreRefused()
        Dim id = NewType()
        ' Each case is {TypeName, Sort, expected message}: a name of only a space counts as
        ' missing, an empty Sort is missing, and " 2" is refused as an integer.
        For Each c In {({" ", "2", "Please enter required field - TypeName"}), ({"New", "", "Please enter required field - Sort"}), ({"New", " 2", "Incorrect integer value"})}
            Dim b As New Browser()
            Dim body = b.Post("CompanyVideosTypeedit.aspx", "a_edit", "U", "x_TypeID", id, "x_TypeName", c(0), "x_Sort", c(1), "x_Show", "1")
            Assert.Equal(200, b.Status)
            Assert.Contains(c(2), body)
            ' The refused Sort value must be shown again in the form.
            Assert.Contains("value=""" & c(1) & """", body)
            Assert.Equal("Old|1|1", Saved(id))
        Next
    End Sub

    <Fact>
    Public Sub UnknownTypeGoesBackToTheList()
        Dim b As New Browser()
        ' An id a million past a fresh record is taken to match none.
        b.Get("CompanyVideosTypeedit.aspx?TypeID=" & (NewType() + 1000000))
        Assert.EndsWith("/Admin/CompanyVideosTypelist.aspx", b.Location)
    End Sub
End Class
