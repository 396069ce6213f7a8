''' <summary>
''' UserUtilities keeps its fields Shared, so every test that sets them stays in this one class,
''' whose tests xunit runs one at a time.
''' </summary>
Public Class UserUtilitiesTests

    ''' <summary>
    ''' Both the Demo and the Millwork Distributor catalogue names select the same distributor,
    ''' DistId 4, and an empty name leaves every field blank with DistId 0.
    ''' </summary>
    <Theory>
    <InlineData("Badger E-Catalog", "c:\mdApps\badger", "Badger", "Badger Users", "_badger", 2)>
    <InlineData("Demo E-Catalog", "c:\mdApps\demo", "Millwork Distributor", "Demo Users", "_demo", 4)>
    <InlineData("Millwork Distributor E-Catalog", "c:\mdApps\demo", "Millwork Distributor", "Demo Users", "_demo", 4)>
    <InlineData("", "", "", "", "", 0)>
    Public Sub SetFolderAndDistributorSelectsTheDistributorOfACatalogue(catalogName As String, folder As String, name As String, usersFolder As String, suffix As String, distId As Integer)
        ' Loading Woolf first fills every field, so the asserts show that the second call replaces
        ' or clears each one rather than keeping Woolf's values.
        UserUtilities.SetFolderAndDistributor("Woolf E-Catalog")
        UserUtilities.SetFolderAndDistributor(catalogName)
        Assert.Equal(folder, UserUtilities.StartFolder)
        Assert.Equal(name, UserUtilities.DistributorName)
        Assert.Equal(usersFolder, UserUtilities.DistributorUsersFolder)
        Assert.Equal(suffix, UserUtilities.DatabaseTableSuffix)
        Assert.Equal(distId, UserUtilities.DistId)
    End Sub

    <Fact>
    Public Sub ALookupCarriesNoFlagsOverFromTheDistributorBefore()
        UserUtilities.SetFolderAndDistributor("Mid-Am E-Catalog")
        UserUtilities.SetFolderAndDistributor("Bayer Built E-Catalog")
        ' Bayer Built's lookup must set HasGuestAccount and the support phone number itself;
        ' anything Mid-Am left behind would show here.
        Assert.False(UserUtilities.HasGuestAccount)
        Assert.Equal("800-555-0101", UserUtilities.SupportPhoneNumber)
        ' The lookup by table suffix must reset the same kind of values, here
        ' RequireStrongPassword and the phone number, when going from Bayer to Badger.
        UserUtilities.GetFolderAndDistributor("_bayer")
        UserUtilities.GetFolderAndDistributor("_badger")
        Assert.False(UserUtilities.RequireStrongPassword)
        Assert.Equal("555-555-0100", UserUtilities.SupportPhoneNumber)
    End Sub

    <Theory>
    <InlineData("_demo", "Millwork Distributor E-Catalog", "c:\mdApps\demo", "Millwork Distributor", 4)>
    <InlineData("_nosuch", "", "", "", 0)>
    Public Sub GetFolderAndDistributorSelectsTheCatalogueOfATableSuffix(suffix As String, catalogName As String, folder As String, name As String, distId As Integer)
        ' A known suffix is loaded first, so the "_nosuch" case proves that an unknown suffix
        ' blanks the other fields.
        UserUtilities.GetFolderAndDistributor("_woolf1")
        UserUtilities.GetFolderAndDistributor(suffix)
        ' The suffix asked for is kept even when no catalogue matches it.
        Assert.Equal(suffix, UserUtilities.DatabaseTableSuffix)
        Assert.Equal(catalogName, UserUtilities.DistributorCatalogName)
        Assert.Equal(folder, UserUtilities.StartFolder)
        Assert.Equal(name, UserUtilities.DistributorName)
        Assert.Equal(distId, UserUtilities.DistId)
    End Sub

    ''' <summary>
    ''' Each case breaks just one rule, so the rating names the rule that was broken: "Ab1!" has a
    ''' capital, a digit and "!" but only four characters, hence TooShort.
    ''' </summary>
    <Theory>
    <InlineData("Ab1!", UserUtilities.PasswordRating.TooShort)>
    <InlineData("Abcdefgh!", UserUtilities.PasswordRating.RequiresNumber)>
    <InlineData("abcdefg1!", UserUtilities.PasswordRating.RequiresCap)>
    <InlineData("Abcdefg12", UserUtilities.PasswordRating.RequiresSpecialCharacter)>
    <InlineData("Abcdefg1!", UserUtilities.PasswordRating.OK)>
    Public Sub IsPasswordComplexNamesTheFirstRuleThatFails(password As String, rating As UserUtilities.PasswordRating)
        Assert.Equal(rating, UserUtilities.IsPasswordComplex(password))
    End Sub

    <Fact>
    Public Sub GetSecurePasswordGivesAComplexPasswordOfTheLengthAsked()
        Dim password As String = UserUtilities.GetSecurePassword(12, 2)
        Assert.Equal(12, password.Length)
        ' The generated password must also pass the same complexity check, not just have the
        ' length asked for.
        Assert.Equal(UserUtilities.PasswordRating.OK, UserUtilities.IsPasswordComplex(password))
    End Sub

End Class
