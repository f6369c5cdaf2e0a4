''' <summary>
''' Holds cKB entries by string key; nothing here fills it.
''' </summary>
Public Class cKBList
    'For future use   
    Public dicList As New Dictionary(Of String, cKB)
End Class
