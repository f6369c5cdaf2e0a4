''' <summary>
''' Imported by the Admin; holds nothing yet.
''' </summary>
Public Module localisation
End Module
