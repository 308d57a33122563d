''' <summary>
''' An unset field of this type defaults to 0, which is eWPS_Interior.
''' </summary>
Public Enum PageStyle As Integer
    eWPS_Interior = 0
    eWPS_Exterior = 1
    ' Names the startup wizard's designer code uses: the welcome page is exterior, the others interior.
    Welcome = eWPS_Exterior
    Normal = eWPS_Interior
End Enum
