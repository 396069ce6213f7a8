''' <summary>
''' Checks the values that the user models derive from their contents. RetailUser.PrimaryDealerCode
''' gives "NA" when there are no dealer codes, the code marked IsPrimary when there is one, and
''' otherwise the first code. RetailUser.ObjectState stays _unchanged only while its dealer code is
''' unchanged, and turns _updated for a new, updated or deleted one. LoginSummary joins its clients
''' with ", " and gives "" when there are none. Retailer.RetailerAndTerritory adds " - " and the
''' territory name only once IdTerritory is set.
''' </summary>
Public Class ModelTests

    <Fact>
    Public Sub PrimaryDealerCodeIsNaTheFlaggedCodeOrTheFirst()
        Dim user As New RetailUser()
        Assert.Equal("NA", user.PrimaryDealerCode)
        user.DealerCodes.Add(New DealerCode With {.DealerCode = "A1"})
        user.DealerCodes.Add(New DealerCode With {.DealerCode = "B2"})
        Assert.Equal("A1", user.PrimaryDealerCode)
        user.DealerCodes(1).IsPrimary = True
        Assert.Equal("B2", user.PrimaryDealerCode)
    End Sub

    <Fact>
    Public Sub ObjectStateTurnsUpdatedOnceADealerCodeChanges()
        Dim unchanged As New RetailUser()
        unchanged.DealerCodes.Add(New DealerCode With {.ObjectState = ObjectStates._unchanged})
        Assert.Equal(ObjectStates._unchanged, unchanged.ObjectState)
        For Each state In {ObjectStates._new, ObjectStates._updated, ObjectStates._deleted}
            Dim user As New RetailUser()
            user.DealerCodes.Add(New DealerCode With {.ObjectState = state})
            Assert.Equal(ObjectStates._updated, user.ObjectState)
        Next
    End Sub

    <Fact>
    Public Sub LoginClientsAndRetailerTerritoryAreJoinedForDisplay()
        Dim summary As New LoginSummary()
        Assert.Equal("", summary.LoginClientString)
        summary.LoginClient.AddRange({"Web", "Mobile"})
        Assert.Equal("Web, Mobile", summary.LoginClientString)
        Dim shop As New Retailer With {.RetailerName = "Acme", .DistributorTerritoryName = "North"}
        Assert.Equal("Acme", shop.RetailerAndTerritory)
        shop.IdTerritory = 3
        Assert.Equal("Acme - North", shop.RetailerAndTerritory)
    End Sub

End Class
