''' <summary>
''' Marks an object as new, updated, deleted or unchanged; _new is zero.
''' </summary>
Public Enum ObjectStates
   _new
   _updated
   _deleted
   _unchanged
End Enum
