' Describes one distributor branch. It records which product categories the branch carries through
' the Has flags, whether module management is allowed, its misc item product types, and the names
' used for its table suffix and catalog. NameAndBranch joins the two names into a single display
' label.
Namespace ModManagement
Public Class Distributor
    Property Id As Integer
    Property BranchName As String
    Property DistributorName As String
    Property HasColumnsAndPosts As Boolean
    Property HasCommercialDoors As Boolean
    Property HasDecoWindows As Boolean
    Property HasExteriorDoors As Boolean
    Property HasExteriorTrim As Boolean
    Property HasFireDoors As Boolean
    Property HasGarageDoorFrames As Boolean
    Property HasInteriorDoors As Boolean
    Property HasMiscItems As Boolean
    Property HasMoulding As Boolean
    Property HasPatioDoors As Boolean
    Property HasRailing As Boolean
    Property HasRetroFit As Boolean
    Property HasRoofing As Boolean
    Property HasSiding As Boolean
    Property HasStairParts As Boolean
    Property HasStormDoors As Boolean
    Property HasUserAddedItems As Boolean
    Property HasWindows As Boolean
    Property AllowModuleManagement As Boolean
    ''' <summary>
    ''' The list starts empty, so callers can add entries or loop over it without first checking for
    ''' Nothing.
    ''' </summary>
    Property MiscItemProducts As List(Of MiscItemProductType) = New List(Of MiscItemProductType)
    Property DatabaseTableSuffix As String
    Property DistributorCatalogName As String
    ReadOnly Property NameAndBranch As String
        Get
            ' For example, DistributorName "Main" and BranchName "West" give "Main - West". A
            ' Nothing name becomes an empty segment, so a missing branch gives "Main - ".
            Return $"{DistributorName} - {BranchName}"
        End Get
    End Property
End Class
End Namespace
