' A show-or-hide toggle for one misc item product type, keyed by Id and IdModMan.
Namespace ModManagement
Public Class MiscItemProductMod
    Property Id As Integer
    Property IdModMan As Integer
    Property ProductType As String
    Property ShowProductType As Boolean
End Class
End Namespace
