''' <summary>
''' Holds one shared, process-wide dictionary of objects keyed by string.
''' </summary>
Module mdlObjectStore
Public ObjectStore As New Dictionary(Of String, Object)
End Module
