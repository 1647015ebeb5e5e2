' Exposes two shared wrappers over CLS_License_DAL that return the maximum user count and the
' current user count, and rethrow any failure as a new exception whose message starts with the
' operation name.
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Namespace BusinessLayer
Public Class CLS_License_BAL

    Public Shared Function GetMaxUsers() As Integer
        Try
            Return CLS_License_DAL.MaxUsers()
        Catch ex As Exception
            Throw New Exception(String.Format("MaxUsers: {0}", ex.Message))
        End Try
    End Function
    Public Shared Function GetCurrentNumberOfUsers() As Integer
        Try
            Return CLS_License_DAL.GetCurrentNumberOfUsers()
        Catch ex As Exception
            Throw New Exception(String.Format("GetCurrentNumberOfUsers: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
