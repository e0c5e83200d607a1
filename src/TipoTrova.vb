''' <summary>
''' Search kinds of the tstbTipoTrova box.
''' </summary>
Public Enum TipoTrova
    Contains
    StartsWith
    EndWith
End Enum
