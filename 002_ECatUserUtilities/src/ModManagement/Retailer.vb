' A named retailer record that points to one Distributor object.
Namespace ModManagement
Public Class Retailer
    Property Id As Integer
    Property Name As String
    Property Distributor As Distributor
End Class
End Namespace
