''' <summary>
''' Holds one record pairing a YourCustomer string with a TheirCustomer string. It also carries
''' order menu and email settings, acknowledgment text, sender credentials, feature flags and a
''' TableSuffix. It has no logic, so unset values stay at their type defaults: Nothing for strings,
''' False for flags and 0 for Id.
''' </summary>
Public Class CustomerOfCustomer

    Public Property Id As Integer
    Public Property YourCustomer As String
    Public Property TheirCustomer As String


    Public Property MenuItemText As String
    Public Property OrderEmailAddress As String
    Public Property OrderIsEnabled As Boolean
    Public Property ShowDateRequested As Boolean
    Public Property SendAcknowledgment As Boolean
    Public Property AcknowledgmentText As String
    Public Property AcknowledgmentSubject As String
    Public Property AcknowledgmentFromAddress As String

    Public Property AcknowledgmentFromPassword As String
    Public Property SendProject As Boolean
    Public Property HideEmailOrderMenuItem As Boolean
    Public Property FromAddress As String
    Public Property FromPassword As String
    Public Property RequireLocation As Boolean

    Public Property TableSuffix As String

End Class
