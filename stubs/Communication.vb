' Stand-ins for the front end's communication library (com.sap.bi.et.Communication): the text
' pool, the connection factory and the URL services. Only the members that the dialogs call;
' the server behind them is the repository of Repository.vb.
Imports com.sap.bi.et.Communication.RZX2

Namespace com.sap.bi.et.Communication

    ''' <summary>No text pool is at hand: every text is its English default with &amp;1, &amp;2 … filled in.</summary>
    Public Class BExTextPool
        Public Shared Function R3Text(ByVal iKey As String, ByVal iDefault As String, ByVal ParamArray iArgs As Object()) As String
            Dim lText As String = iDefault
            For i As Integer = iArgs.Length To 1 Step -1
                lText = lText.Replace("&" & i, CStr(iArgs(i - 1)))
            Next
            Return lText
        End Function
    End Class

    Public Class SAPConnection
        Public ReadOnly Property ServerVersion() As String
            Get
                Return Repository.Current.ServerVersion
            End Get
        End Property

        ''' <summary>The user logged on to the server.</summary>
        Public ReadOnly Property User() As String
            Get
                Return Repository.Current.User
            End Get
        End Property
    End Class

    Public Class CommunicationFactory
        Public Shared ReadOnly SAPConnection As New SAPConnection
        Public Shared ReadOnly RZX2 As New RZX2rfc

        ''' <summary>Shows the text with the return code and reports the error as handled.</summary>
        Public Shared Sub HandleSubRC(ByRef iRc As Integer, ByVal iText As String, ByRef eHandled As Boolean)
            MsgBox(BExTextPool.R3Text("ID_SUBRC", "&1 (return code &2)", iText, iRc), MsgBoxStyle.Exclamation)
            eHandled = True
        End Sub
    End Class

    Public Enum UrlService
        InternetUrl
    End Enum

    Public Class BExURLServices
        ''' <summary>The server's web address, then "?" and the command.</summary>
        Public Shared Function ConstructURL3x(ByVal iService As UrlService, ByVal iCommand As String, ByVal iPort As Integer, ByVal iPath As String, ByVal iParam1 As Object, ByVal iParam2 As Object) As String
            Return Repository.Current.WebAddress & "?" & iCommand
        End Function
    End Class

End Namespace
