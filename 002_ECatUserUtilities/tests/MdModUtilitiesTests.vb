''' <summary>
''' Each test points the Shared modApiAddress at its own service stand-in; the tests of one class
''' run one at a time.
''' </summary>
Public Class MdModUtilitiesTests
    Implements IDisposable

    ''' <summary>
    ''' xunit builds a new instance of this class for each test, so each test gets a fresh stub on
    ''' its own free port, and records one test adds are not seen by the next.
    ''' </summary>
    Private ReadOnly service As Stubs.ServiceStub = Stubs.ServiceStub.OnFreePort()

    Public Sub New()
        ' The Shared address must point at this test's stub before any MdModUtilities call,
        ' because the last test's stub has already been stopped.
        MdModUtilities.modApiAddress = service.Address
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        service.Stop()
    End Sub

    Private Shared Function Branch(name As String) As ModManagement.Distributor
        ' Only the branch varies, so every distributor here shares the catalogue name and the
        ' "_badger" suffix that the lookups below search by, and NameAndBranch joins them as
        ' "Badger - North".
        Return New ModManagement.Distributor With {.DistributorName = "Badger", .BranchName = name,
            .DistributorCatalogName = "Badger E-Catalog", .DatabaseTableSuffix = "_badger"}
    End Function

    <Fact>
    Public Sub DistributorsAreAddedAndListedByCatalogue()
        Dim north = MdModUtilities.addDistributorToDatabase(Branch("North"))
        Dim south = MdModUtilities.addDistributorToDatabase(Branch("South"))
        Assert.NotEqual(0, north.Id)
        Assert.NotEqual(north.Id, south.Id)
        ' Both branches come back for their catalogue in the order they were added, and North is
        ' the one GetModuleManagementDistributor returns.
        Assert.Equal({"Badger - North", "Badger - South"}, MdModUtilities.getModDistributors("Badger E-Catalog").Select(Function(d) d.NameAndBranch))
        Assert.Equal(north.Id, MdModUtilities.GetModuleManagementDistributor("Badger E-Catalog").Id)
        ' An unknown catalogue gives an empty list, not Nothing.
        Assert.Empty(MdModUtilities.getModDistributors("Unknown E-Catalog"))
    End Sub

    <Fact>
    Public Sub RetailersAreAddedListedAndDeleted()
        Dim dist = MdModUtilities.addDistributorToDatabase(Branch("North"))
        MdModUtilities.addRetailerToDatabase(New ModManagement.Retailer With {.Name = "Acme", .Distributor = dist})
        Dim zenith = MdModUtilities.addRetailerToDatabase(New ModManagement.Retailer With {.Name = "Zenith", .Distributor = dist})
        Assert.Equal({"Acme", "Zenith"}, MdModUtilities.getModRetailers(dist).Select(Function(r) r.Name))
        MdModUtilities.deleteRetailerFromDatabase(zenith)
        Assert.Equal({"Acme"}, MdModUtilities.getModRetailers(dist).Select(Function(r) r.Name))
    End Sub

    <Fact>
    Public Sub ModuleSettingsAreAddedUpdatedFoundAndDeleted()
        Dim dist = MdModUtilities.addDistributorToDatabase(Branch("North"))
        Dim shop = MdModUtilities.addRetailerToDatabase(New ModManagement.Retailer With {.Name = "Acme", .Distributor = dist})
        Dim settings = MdModUtilities.addModManagmentsToDatabase(New ModManagement.MdModuleManagement With {.Retailer = shop})
        settings.ShowWindows = True
        settings.IsDirty = True
        MdModUtilities.UpdateMods(settings)
        ' A successful update clears IsDirty.
        Assert.False(settings.IsDirty)
        ' The saved settings can be found by distributor Id as a string with the True flag, or by
        ' table suffix, and both lookups see the new ShowWindows.
        Assert.True(MdModUtilities.GetModuleManagement(CStr(dist.Id), True).Single().ShowWindows)
        Assert.True(MdModUtilities.GetModuleManagement("_badger").Single().ShowWindows)
        MdModUtilities.deleteModManagmentsFromDatabase(settings)
        Assert.Empty(MdModUtilities.GetModuleManagement("_badger"))
    End Sub

    <Fact>
    Public Sub AServiceThatDoesNotAnswerGivesNothingAndLeavesChangesDirty()
        ' FreePort only picks a port and nothing listens on it, so every call here fails to
        ' connect.
        MdModUtilities.modApiAddress = "http://127.0.0.1:" & Stubs.ServiceStub.FreePort()
        ' A call that cannot reach the service gives Nothing instead of throwing, and a failed
        ' UpdateMods leaves IsDirty set.
        Assert.Null(MdModUtilities.addDistributorToDatabase(Branch("North")))
        Dim settings As New ModManagement.MdModuleManagement With {.IsDirty = True,
            .Retailer = New ModManagement.Retailer With {.Distributor = Branch("North")}}
        MdModUtilities.UpdateMods(settings)
        Assert.True(settings.IsDirty)
    End Sub

End Class
