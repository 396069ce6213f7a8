' Holds one retailer's module-visibility settings. Its Show flags match the Distributor Has flags,
' and MiscItemProductMods holds a toggle for each product type. The three name properties read
' through Retailer and then Retailer.Distributor, so both objects must be loaded before those
' properties are read. IsDirty is kept only in memory.
Imports System.ComponentModel.DataAnnotations.Schema

Namespace ModManagement
Public Class MdModuleManagement
    Property Id As Integer
    Property ShowColumnsAndPosts As Boolean
    Property ShowCommercialDoors As Boolean
    Property ShowDecoWindows As Boolean
    Property ShowExteriorDoors As Boolean
    Property ShowExteriorTrim As Boolean
    Property ShowFireDoors As Boolean
    Property ShowGarageDoorFrames As Boolean
    Property ShowInteriorDoors As Boolean
    Property ShowMiscItems As Boolean
    Property ShowMoulding As Boolean
    Property ShowPatioDoors As Boolean
    Property ShowRailing As Boolean
    Property ShowRetroFit As Boolean
    Property ShowRoofing As Boolean
    Property ShowSiding As Boolean
    Property ShowStairParts As Boolean
    Property ShowStormDoors As Boolean
    Property ShowUserAddedItems As Boolean
    Property ShowWindows As Boolean
    Property Retailer As Retailer
    Property DefaultMods As Boolean
    ''' <summary>
    ''' The list starts empty rather than Nothing, so adding toggles needs no null check.
    ''' </summary>
    Property MiscItemProductMods As List(Of MiscItemProductMod) = New List(Of MiscItemProductMod)
    ''' <summary>
    ''' NotMapped leaves this flag out of the database mapping, so it is never stored or loaded.
    ''' </summary>
    <NotMapped>
    Property IsDirty As Boolean
    ReadOnly Property RetailerName As String
        Get
            ' Throws a NullReferenceException when Retailer has not been set.
            Return Retailer.Name
        End Get
    End Property
    ReadOnly Property DistributorName As String
        Get
            ' Needs both Retailer and its Distributor, because either one being Nothing throws.
            Return Retailer.Distributor.DistributorName
        End Get
    End Property
    ReadOnly Property DistributorBranch As String
        Get
            Return Retailer.Distributor.BranchName
        End Get
    End Property

End Class
End Namespace
