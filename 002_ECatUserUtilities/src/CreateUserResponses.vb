''' <summary>
''' Lists possible results of creating a user; ServerError is the default zero value.
''' </summary>
Public Enum CreateUserResponses
    ServerError
    Ok
    UserNameTaken
End Enum
