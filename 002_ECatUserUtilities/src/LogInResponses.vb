''' <summary>
''' Lists possible login results, with ServerError as the default zero value.
''' </summary>
Public Enum LogInResponses
   ServerError
   Ok
   Password
   UserName
   Verified
   Active
   Retailer
End Enum
