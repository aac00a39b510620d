' The lookup endpoint answers the cities of the chosen country.
Public Class LookupTests
    <Fact>
    Public Sub CityLookupAnswersTheCountrysCitiesOnly()
        Dim france = Insert("INSERT INTO Country (Name_Unused, IsActiveWebsite) VALUES ('France', 1)")
        Dim spain = Insert("INSERT INTO Country (Name_Unused, IsActiveWebsite) VALUES ('Spain', 1)")
        Dim paris = Insert("INSERT INTO City (Name_Unused, CountryID) VALUES ('Paris', ?)", france)
        Dim lyon = Insert("INSERT INTO City (Name_Unused, CountryID) VALUES ('Lyon', ?)", france)
        Insert("INSERT INTO City (Name_Unused, CountryID) VALUES ('Madrid', ?)", spain)
        Dim b As New Browser()
        ' Takes the value of the s_x_CityID input on the list page and passes it back, escaped, as
        ' the lookup's s parameter.
        Dim s = FieldValues(b.Get("CompanyBranchlist.aspx"), "s_x_CityID")(0)
        ' Expects only France's cities as [id, name] pairs, with Lyon before Paris; Madrid is left
        ' out.
        Assert.Equal("[[""" & lyon & """,""Lyon""],[""" & paris & """,""Paris""]]", b.Get("ewlookup.aspx?s=" & Uri.EscapeDataString(s) & "&f=" & france))
    End Sub
End Class
