' The company branch list pages, sorts, searches and exports, keeping its state in the session.
Public Class ListTests
    ''' <summary>
    ''' Holds the branch names in Sort order, so Names(i - 1) is the branch whose Sort is i; the
    ''' prefix makes them unique to this test instance.
    ''' </summary>
    Private ReadOnly Names As New List(Of String)()
    ''' <summary>
    ''' The keys returned by Insert for the two countries; the search test filters on CountryA,
    ''' which owns branches 1 to 5.
    ''' </summary>
    Private ReadOnly CountryA, CountryB As Integer

    ' 25 branches, Sort 1 to 25; the first five in country A, the others in country B
    Public Sub New()
        ' Removing every branch first leaves only the 25 inserted here, so page counts such as "of
        ' 25" hold.
        Exec("DELETE FROM CompanyBranch")
        CountryA = Insert("INSERT INTO Country (Name_Unused, IsActiveWebsite) VALUES (?, 1)", Unique("A"))
        CountryB = Insert("INSERT INTO Country (Name_Unused, IsActiveWebsite) VALUES (?, 1)", Unique("B"))
        Dim prefix = Unique("Branch")
        For i = 1 To 25
            Names.Add(prefix & i.ToString("00"))
            Insert("INSERT INTO CompanyBranch (CountryID, Name_Unused, Sort) VALUES (?, ?, ?)", If(i <= 5, CountryA, CountryB), Names.Last(), i)
        Next
    End Sub

    Private Function Shown(body As String) As Integer()
        ' Gives the Sort numbers of the branches whose name is followed by "<", i.e. fills an
        ' element's text. The result is in ascending Sort order whatever the page order, so it
        ' shows which rows appear, not how they are ordered.
        Return Enumerable.Range(1, 25).Where(Function(i) body.Contains(Names(i - 1) & "<")).ToArray()
    End Function

    <Fact>
    Public Sub PagesAndRecordsPerPage()
        Dim b As New Browser()
        Dim body = b.Get("CompanyBranchlist.aspx?order=Sort")
        ' The first page holds 20 records, so it shows Sort 1 to 20.
        Assert.Equal(Enumerable.Range(1, 20), Shown(body))
        body = b.Get("CompanyBranchlist.aspx?pageno=2&RecPerPage=20")
        Assert.Equal({21, 22, 23, 24, 25}, Shown(body))
        Assert.Contains("Records&nbsp;21&nbsp;to&nbsp;25&nbsp;of&nbsp;25", body)
        ' A plain GET with no query string still shows page 2, because the page position is kept
        ' in the session.
        Assert.Equal({21, 22, 23, 24, 25}, Shown(b.Get("CompanyBranchlist.aspx")))
        ' A start past the last record still lands on the last page, 21 to 25.
        Assert.Equal({21, 22, 23, 24, 25}, Shown(b.Get("CompanyBranchlist.aspx?start=999")))
        body = b.Get("CompanyBranchlist.aspx?RecPerPage=ALL")
        Assert.Equal(Enumerable.Range(1, 25), Shown(body))
        Assert.Contains("<option value=""ALL"" selected=""selected"">", body)
    End Sub

    <Fact>
    Public Sub SortsByAColumnBothWays()
        Dim b As New Browser()
        Dim body = b.Get("CompanyBranchlist.aspx?order=Sort")
        ' Shown cannot reveal order, so the test compares positions in the body to check that
        ' Branch 1 comes before Branch 2.
        Assert.True(body.IndexOf(Names(0) & "<") < body.IndexOf(Names(1) & "<"))
        Assert.Contains("CompanyBranchlist.aspx?order=Sort',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>Sort</td><td style=""width: 10px;""><img src=""aspximages/sortup.gif""", body)
        ' Asking for the same order again reverses it: the first 20 rows are now Sort 25 down to
        ' 6, so the set is 6 to 25 and 25 precedes 24.
        body = b.Get("CompanyBranchlist.aspx?order=Sort")
        Assert.Equal(Enumerable.Range(6, 20), Shown(body))
        Assert.True(body.IndexOf(Names(24) & "<") < body.IndexOf(Names(23) & "<"))
        Assert.Contains("sortdown.gif", body)
    End Sub

    <Fact>
    Public Sub SearchesByCountryUntilReset()
        Dim b As New Browser()
        ' %3D is the encoded "=" operator for the country field, and x_CountryID carries the
        ' value.
        Dim body = b.Get("CompanyBranchlist.aspx?cmd=search&t=CompanyBranch&z_CountryID=%3D&x_CountryID=" & CountryA)
        Assert.Equal({1, 2, 3, 4, 5}, Shown(body))
        Assert.Contains("<option value=""" & CountryA & """ selected=""selected"">", body)
        Assert.Contains("<span class=""CompanyBranch_Highlight"">", body)
        ' The filter stays in the session for a later plain GET. cmd=reset clears it, which brings
        ' back a full first page of 20.
        Assert.Equal({1, 2, 3, 4, 5}, Shown(b.Get("CompanyBranchlist.aspx")))
        Assert.Equal(20, Shown(b.Get("CompanyBranchlist.aspx?cmd=reset")).Length)
    End Sub

    <Fact>
    Public Sub PrintExportListsEveryRecordWithoutThePager()
        Dim body = New Browser().Get("CompanyBranchlist.aspx?export=print")
        ' Print shows all 25 records on one page, although that is more than one page of 20.
        Assert.Equal(Enumerable.Range(1, 25), Shown(body).OrderBy(Function(i) i))
        Assert.DoesNotContain("ewpagerform", body)
        Assert.DoesNotContain("SearchPanel", body)
        Assert.DoesNotContain("export=print", body)
    End Sub
End Class
