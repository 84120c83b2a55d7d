''' <summary>
''' Names of the longitude directions, used as resource keys of the longitude box.
''' </summary>
Public Enum User_Orientation
    E
    W
End Enum
