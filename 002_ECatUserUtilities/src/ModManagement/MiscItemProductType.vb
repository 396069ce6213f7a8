' A misc item product type name with its Id and IdDistributor numbers.
Namespace ModManagement
Public Class MiscItemProductType
    Property Id As Integer
    Property IdDistributor As Integer
    Property ProductType As String
End Class
End Namespace
