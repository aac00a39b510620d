' Each page's GET shows the rows put in.
Public Class PagesTests
    <Fact>
    Public Sub ClientContactDeleteShowsRecord()
        Dim contact = Unique("Contact")
        ' The foreign keys are fixed at 1. The unique contact text keeps the assertion from
        ' matching any other row.
        Dim id = Insert("INSERT INTO ClientContact (CompanyID, RegisteredFromApplicationID, ClientID, ClientContactTypeID, Contact, IsActive, Sort, CreateDate) VALUES (1, 1, 1, 1, ?, 1, 1, NOW())", contact)
        Assert.Contains(contact, New Browser().Get("ClientContactdelete.aspx?ClientContactID=" & id))
    End Sub

    <Fact>
    Public Sub MailingListDeleteShowsRecord()
        ' The random names and email make sure a match comes from this row alone.
        Dim name = Unique("Name"), email = Unique("m") & "@example.com"
        Dim id = Insert("INSERT INTO MailingList (RegisterDate, Name, CompanyName, MobileNo, Email, Active, [Remove]) VALUES (NOW(), ?, 'Co', '555', ?, 1, 0)", name, email)
        Dim body = New Browser().Get("MailingListdelete.aspx?MailingListID=" & id)
        Assert.Contains(name, body)
        Assert.Contains(email, body)
    End Sub

    <Fact>
    Public Sub CompanyRequestRegeisterDeleteShowsRecord()
        Dim company = Unique("Company"), phone = Unique("Phone")
        Dim id = Insert("INSERT INTO CompanyRequestRegeister (CompanyName, CompanyPhone, IsConfirmed, RegisterDate) VALUES (?, ?, 0, NOW())", company, phone)
        Dim body = New Browser().Get("CompanyRequestRegeisterdelete.aspx?CompanyRequestRegeisterID=" & id)
        Assert.Contains(company, body)
        Assert.Contains(phone, body)
    End Sub

    <Fact>
    Public Sub CompanyVideosTypeEditShowsRecord()
        Dim typeName = Unique("Type")
        Dim id = Insert("INSERT INTO CompanyVideosType (TypeName, Sort, [Show]) VALUES (?, 5, 1)", typeName)
        ' The edit form echoes the stored type name inside an input's value attribute.
        Assert.Contains("value=""" & typeName & """", New Browser().Get("CompanyVideosTypeedit.aspx?TypeID=" & id))
    End Sub

    <Fact>
    Public Sub CompanyBranchListShowsNames()
        ' Clearing the branches leaves this one row. The page must then show the company, country
        ' and city names, not their IDs.
        Exec("DELETE FROM CompanyBranch")
        Dim company = Unique("Company"), country = Unique("Country"), city = Unique("City"), branch = Unique("Branch")
        Dim companyId = Insert("INSERT INTO Company (Name_Unused) VALUES (?)", company)
        Dim countryId = Insert("INSERT INTO Country (Name_Unused, IsActiveWebsite) VALUES (?, 1)", country)
        Dim cityId = Insert("INSERT INTO City (Name_Unused, CountryID) VALUES (?, ?)", city, countryId)
        Insert("INSERT INTO CompanyBranch (CompanyID, CountryID, CityID, Name_Unused, [Show], Sort) VALUES (?, ?, ?, ?, 1, 1)", companyId, countryId, cityId, branch)
        Dim body = New Browser().Get("CompanyBranchlist.aspx")
        For Each s In {company, country, city, branch}
            Assert.Contains(s, body)
        Next
    End Sub

    <Fact>
    Public Sub HostServesNeitherTheCompiledSiteNorTheBuildFiles()
        Dim b As New Browser()
        ' The first path climbs out of /Admin/ toward the bin folder, and the second reaches into
        ' obj. Each request must answer 404. Status is set even for error responses, because Send
        ' reads the response carried by the WebException.
        For Each path In {"../bin/App.dll", "obj/Debug/App.dll"}
            b.Get(path)
            Assert.Equal(404, b.Status)
        Next
    End Sub
End Class
