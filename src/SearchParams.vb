''' <summary>
''' Bundles search input under a COM ProgId: a search string, name and description flags, a user,
''' time and date range as strings, created and last-modified flags, and a parent object.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchParams_NET.SearchParams")> Public Class SearchParams
    Public SearchString As String
    Public SearchByDescription As Boolean
    Public SearchByName As Boolean
    Public Username As String
    Public TimeInt As String
    Public dateFrom, DateTo As String
    Public SearchCreated As Boolean
    Public SearchLastmod As Boolean
    Public ParentObjName As String
    Public ParentObjType As String
End Class
