''' <summary>
''' An unset field of this type defaults to 0, which is eWPS_Interior.
''' </summary>
Public Enum PageStyle As Integer
    eWPS_Interior = 0
    eWPS_Exterior = 1
End Enum
