''' <summary>
''' Defines plain data classes for retailer contact details, distributor territories,
''' retailer–distributor links, login results, login summaries, delete results and database
''' migration details. LogInResponse groups a login outcome with retailer, admin and dealer-code
''' data and carries an ECatSettings instance. Territory and DistributorRetailers each carry an
''' ObjectStates value alongside their ids. Apart from property accessors, the only logic is
''' LoginSummary's joining of client names into one string and MdMigrationInfo's filling
''' constructor.
''' </summary>
Public Class RetailerInfo
    Public Property Name As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Address3 As String
    Public Property Phone As String
    Public Property Fax As String
    Public Property Email As String
    Public Property Website As String
End Class
''' <summary>
''' Holds a named territory tied to a distributor by id, plus an ObjectStates value.
''' </summary>
Public Class Territory
    Public Property TerritoryId As Integer
    Public Property DistributorId As Integer
    Public Property TerritoryName As String
    Public Property ObjectState As ObjectStates
End Class
''' <summary>
''' Links a retailer id to a distributor id and a distributor territory id, with an active flag and
''' an ObjectStates value.
''' </summary>
Public Class DistributorRetailers
    Public Property IdRetailer As Integer
    Public Property IdDistributor As Integer
    Public Property Active As Boolean
    Public Property IdDistributorTerritory As Integer
    Public Property ObjectState As ObjectStates
End Class
''' <summary>
''' login response
''' </summary>
Public Class LogInResponse
    Public Property LogInResult As LogInResponses
    Public Property RetailerName As String
    Public Property RetailerId As Integer
    Public Property RetailerGuid As String
    Public Property IsDistributorAdmin As Boolean
    Public Property IsCustomerAdmin As Boolean
    Public Property IsTerritoryAdmin As Boolean
    Public Property DistributorTerritoryId As Integer
    Public Property DealerCode As String
    Public Property DealerCodes As List(Of DealerCode)
    Public Property UserId As Integer
    ''' <summary>
    ''' RetailerId and RetailerName hold a single retailer, while RetailerIds and RetailerNames hold
    ''' lists; this class neither keeps the lists in step nor relates them to the single values.
    ''' </summary>
    Public Property RetailerIds As List(Of Integer)
    Public Property RetailerNames As List(Of String)
    Public Property PasswordUpdateRequiredAtNextLogin As Boolean
    Public Property Settings As ECatSettings
End Class
''' <summary>
''' Wraps four private fields in get/set properties that perform no checks, so each property returns
''' exactly what was last set; unset values are 0 and False.
''' </summary>
Public Class ECatSettings
    Private nDistributorId As Integer
    Private nFileTransfer As Boolean
    Private nAnalyticsEnabled As Boolean
    Private nOrderReviewEnabled As Boolean

    Public Property DistributorId As Integer
        Get
            Return nDistributorId
        End Get
        Set(value As Integer)
            nDistributorId = value
        End Set
    End Property
    Public Property FileTransfer As Boolean
        Get
            Return nFileTransfer
        End Get
        Set(value As Boolean)
            nFileTransfer = value
        End Set
    End Property

    Public Property AnalyticsEnabled() As Boolean
        Get
            Return nAnalyticsEnabled
        End Get
        Set(value As Boolean)
            nAnalyticsEnabled = value
        End Set
    End Property
    Public Property OrderReviewEnabled() As Boolean
        Get
            Return nOrderReviewEnabled
        End Get
        Set(value As Boolean)
            nOrderReviewEnabled = value
        End Set
    End Property
End Class
Public Class LoginSummary
    Public Property UserEmail As String
    Public Property RetailerName As String
    Public Property LoginCount As Integer
    Public Property LastLogin As Date
    ''' <summary>
    ''' Starts as an empty list, so LoginClientString can loop over it without a null check unless
    ''' it is replaced with Nothing.
    ''' </summary>
    Public Property LoginClient As New List(Of String)
    Public ReadOnly Property LoginClientString()
        Get
            ' Prefixes every client with ", " and then drops the first two characters. For
            ' example, {"Web","Mobile"} builds ", Web, Mobile" (13 characters) and returns "Web,
            ' Mobile". An empty list leaves the string empty, and it is returned unchanged.
            Dim _ReturnString As String = String.Empty
            For Each Client In Me.LoginClient
                _ReturnString &= ", " & Client
            Next
            If _ReturnString.Length > 3 Then
                _ReturnString = _ReturnString.Substring(2)
            End If
            Return _ReturnString
        End Get
    End Property
End Class


Public Class IsTerritoryMemberResponse
    Public Property IsTerritoryMember As Boolean
    Public Property RetailerName As String
End Class
Public Class DeleteTerritoryResponse
    Public Property TerritoryName As String
    Public Property DeletedSuccessfully As Boolean
End Class
Public Class DeleteRetailerResponse
    Public Property DistributorId As Integer
    Public Property RetailerId As Integer
    Public Property RetailerName As String
    Public Property DeletedSuccessfully As Boolean
End Class

Public Class MdMigrationInfo
    Public Property Distributor As String
    Public Property DatabaseTableSuffix As String
    Public Property Server As String
    Public Property Port As Integer
    Public Property User As String
    Public Property Password As String
    Public Property AppPath As String
    Public Property DistributorECatalog As String
    Public Property Active As Boolean
    ''' <summary>
    ''' Leaves every property at its default value so the fields can be assigned one at a time.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies each argument directly into its matching property, without any validation.
    ''' </summary>
    Public Sub New(ByVal dist As String,
                   ByVal suffix As String,
                   ByVal serv As String,
                   ByVal prt As Integer,
                   ByVal usr As String,
                   ByVal pss As String,
                   ByVal apPth As String,
                   ByVal ecatalog As String,
                   ByVal act As Boolean)
        Me.Distributor = dist
        Me.DatabaseTableSuffix = suffix
        Me.Server = serv
        Me.Port = prt
        Me.User = usr
        Me.Password = pss
        Me.AppPath = apPth
        Me.DistributorECatalog = ecatalog
        Me.Active = act
    End Sub
End Class
