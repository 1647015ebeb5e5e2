' Exposes the license's maximum user count and the current user count through shared wrappers over
' CLS_License_DAL, wrapping any failure in a new Exception with a label prefix.
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports Minetra.DataLayer.AdminProcess
Imports Minetra.DataLayer
Imports Minetra.DataLayer.Corp

Namespace BusinessLayer

    Public Class CLS_License_BAL

#Region " Métodos Públicos Shared "

        Public Shared Function GetMaxUsers() As Integer
            Try
                Return CLS_License_DAL.MaxUsers
            Catch ex As Exception
                Throw New Exception(String.Format("MaxUsers: {0}", ex.Message))
            End Try
        End Function

        Public Shared Function GetCurrentNumberOfUsers() As Integer
            Try
                Return CLS_License_DAL.GetCurrentNumberOfUsers
            Catch ex As Exception
                Throw New Exception(String.Format("GetCurrentNumberOfUsers: {0}", ex.Message))
            End Try
        End Function

#End Region

    End Class

End Namespace
