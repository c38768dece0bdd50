''' <summary>
''' Which rows of a live trade file are taken: client rows, pro rows, only mapped relations, and
''' the client codes to load (all when empty) or to skip.
''' </summary>
Public Class clsLoadFilter
    Public boolLoadCLIENT As Boolean = True
    Public boolLoadPRO As Boolean = True
    Public boolLoadOnlyMapped As Boolean = False
    Public hashLoadClients As New Hashtable
    Public hashSkipClients As New Hashtable
End Class
