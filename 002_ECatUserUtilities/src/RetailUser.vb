''' <summary>
''' Holds retail users, their dealer codes, user-to-retailer links and retailer details, each
''' carrying an ObjectStates value that records pending changes. RetailUser derives its own state
''' partly from its dealer codes, so a user counts as updated whenever any code is new, updated or
''' deleted. PrimaryDealerCode and RetailerAndTerritory are read-only values computed for display
''' from the stored properties.
''' </summary>
Public Class RetailUser
    Public Property IdRetailerUser As Integer
    Public Property IdRetailer As Integer
    Public Property EmailAddress As String
    Public Property Password As String
    Public Property Active As Boolean
    Public Property Verified As Boolean
    Public Property Admin As Boolean
    Public Property DistributorAdmin As Boolean
    Public Property TerritoryAdmin As Boolean
    Public Property IdTerritory As Integer
    Public Property UserGuid As String
    Public Property IsNew As Boolean

    ''' <summary>
    ''' Starts as unchanged, and the ObjectState getter may overwrite it.
    ''' </summary>
    Private nObjectState As ObjectStates = ObjectStates._unchanged
    Public Property ObjectState As ObjectStates
        Get
            ' Counts dealer codes whose state is deleted, new or updated, so an edit to a code
            ' alone marks the user as changed.
            Dim nCount As Integer = (From dc As DealerCode In DealerCodes Where dc.ObjectState = ObjectStates._deleted Or dc.ObjectState = ObjectStates._new Or dc.ObjectState = ObjectStates._updated Select dc).Count
            If nCount > 0 Then
                ' Written back to the field, so the user stays updated even after its codes return
                ' to unchanged, until the setter assigns a new value.
                nObjectState = ObjectStates._updated
            End If
            Return nObjectState
        End Get
        Set(value As ObjectStates)
            nObjectState = value
        End Set
    End Property
    Public Property DealerCodes As New List(Of DealerCode)
    Public Property IdRetailers As New List(Of Integer)
    Public Property NameRetailers As New List(Of String)
    Public Property WebURL As Boolean
    Public Property SecondaryUser As Boolean
    Public Property PasswordUpdateRequiredAtNextLogin As Boolean

    ''' <summary>
    ''' With no codes the result is "NA", and with exactly one code it is that code even if
    ''' IsPrimary is false.
    ''' </summary>
    Public ReadOnly Property PrimaryDealerCode As String
        Get
            If DealerCodes.Count = 0 Then
                Return "NA"
            ElseIf DealerCodes.Count = 1 Then
                Return DealerCodes(0).DealerCode
            Else
                ' With several codes, takes the first flagged IsPrimary; for codes A (not primary)
                ' and B (primary) it returns B.
                Dim sPrimary As String = (From dc As DealerCode In DealerCodes Where dc.IsPrimary Select dc.DealerCode).FirstOrDefault()
                If sPrimary Is Nothing Then
                    ' When no code is flagged primary, the first code in the list is used.
                    Return DealerCodes(0).DealerCode
                Else
                    Return sPrimary
                End If
            End If
        End Get
    End Property
End Class

Public Class DealerCode
    Public Property IdDealerCode As Integer
    Public Property IdRetailerUser As Integer
    Public Property DealerCode As String
    Public Property IsPrimary As Boolean
    Public Property ObjectState As ObjectStates
End Class

Public Class RetailerId
    Public Property IdRetailerId As Integer
    Public Property IdRetailerUser As Integer
    Public Property IdRetailer As Integer
End Class

Public Class Retailer
    Public Property IdRetailer As Integer
    Public Property RetailerName As String
    Public Property IdTerritory As Integer
    Public Property DistributorTerritoryName As String
    Public Property RetailerGuid As String
    Public Property DealerCode As String
    ''' <summary>
    ''' Created with each instance, so Info is not Nothing unless it is reassigned.
    ''' </summary>
    Public Property Info As New RetailerInfo
    Public Property ObjectState As ObjectStates
    Public Property BranchId As Integer
    Public Property BranchName As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Address3 As String
    Public Property Email As String
    Public Property Phone As String
    Public Property Fax As String
    Public Property Longitude As Double
    Public Property Latitude As Double
    Public Property DistanceToTarget As Double
    Public Property Website As String
    Public Property IncludeInFindResults As Boolean
    Public ReadOnly Property RetailerAndTerritory() As String
        Get
            ' A zero IdTerritory gives the bare name; otherwise "Acme" with territory "North"
            ' gives "Acme - North".
            If IdTerritory = 0 Then
                Return RetailerName
            Else
                Return RetailerName & " - " & DistributorTerritoryName
            End If
        End Get
    End Property
End Class
