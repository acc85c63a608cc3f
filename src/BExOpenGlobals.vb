' Shared constants for view and mode codes, plus two integer helpers. The view codes come in three
' parallel sets: one-letter strings, Short indexes numbered from 0 to 4, and two-digit strings.
' Only the two-digit set has a code for properties.
Option Strict Off
Option Explicit On
Friend Class BExOpenGlobals

    Public Const gcViewHistory As String = "H"
    Public Const gcViewSearch As String = "S"
    Public Const gcViewRoles As String = "R"
    Public Const gcViewFavorites As String = "F"
    Public Const gcViewFolders As String = "B"
    Public Const gcViewNone As String = "N"

    Public Const gcTreeViewHistory As Short = 0
    Public Const gcTreeViewSearch As Short = 1
    Public Const gcTreeViewRoles As Short = 2
    Public Const gcTreeViewFavorites As Short = 3
    Public Const gcTreeViewInfoAreas As Short = 4

    ''' <summary>
    ''' The trailing comments pair each two-digit code with its one-letter view code, but the two
    ''' sets are numbered in different orders.
    ''' </summary>
    Public Const gcObjViewHistory As String = "01"   'gcViewHistory
    Public Const gcObjViewFavorites As String = "02"   'gcViewFavorites
    Public Const gcObjViewSearch As String = "03"   'gcViewSearch
    Public Const gcObjViewRoles As String = "04"   'gcViewRoles
    Public Const gcObjViewProps As String = "05"
    Public Const gcObjViewInfoAreas As String = "06"

    Public Const cModeDeleteFolder As String = "D"
    Public Const cModeSaveFolder As String = "F"
    Public Const cModeSave As String = "S"
    Public Const cModeProperties As String = "P"
    Public Const cModeCrystal As String = "C"
    ''' <summary>
    ''' Unlike the other mode members, this one is a Boolean rather than a one-letter string.
    ''' </summary>
    Public Const cModeOpen As Boolean = True
    Public Shared Function Maximum(ByVal iX As Integer, ByVal iY As Integer) As Integer
        ' For equal inputs the comparison is False, so iX is returned; for example, Maximum(3, 7)
        ' gives 7.
        Maximum = CInt(IIf(iX < iY, iY, iX))
    End Function
    Public Shared Function Minimum(ByVal iX As Integer, ByVal iY As Integer) As Integer
        ' For equal inputs this returns iY; for example, Minimum(3, 7) gives 3.
        Minimum = CInt(IIf(iX < iY, iX, iY))
    End Function
End Class
