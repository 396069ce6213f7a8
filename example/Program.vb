''' <summary>
''' Shows a caller of both libraries: mono Example.exe ADDRESS CATALOGUE, where ADDRESS serves the
''' mail settings and module-management services (the stand-in in stubs/ does).
''' </summary>
Module Program

    Sub Main(args As String())
        Dim address As String = args(0)
        Dim catalogueName As String = args(1)
        CommonEmail.CommonEmail.BaseUrl = address & "/commonemail/commonemail/"
        MdModUtilities.modApiAddress = address

        UserUtilities.SetFolderAndDistributor(catalogueName)
        Console.WriteLine($"Distributor: {UserUtilities.DistributorName}, table suffix {UserUtilities.DatabaseTableSuffix}, DistId {UserUtilities.DistId}")
        Console.WriteLine($"Orders mail: {CommonEmail.CommonEmail.OrdersServer}:{CommonEmail.CommonEmail.OrdersPort}, SSL {CommonEmail.CommonEmail.OrdersSSL}")

        MdModUtilities.addDistributorToDatabase(New ModManagement.Distributor With {
            .DistributorName = UserUtilities.DistributorName, .BranchName = UserUtilities.AgilityBranch,
            .DatabaseTableSuffix = UserUtilities.DatabaseTableSuffix, .DistributorCatalogName = catalogueName})
        For Each distributor In MdModUtilities.getModDistributors(catalogueName)
            Console.WriteLine("Listed: " & distributor.NameAndBranch)
        Next

        Console.WriteLine("Password: " & UserUtilities.GetSecurePassword(12, 2))
    End Sub

End Module
