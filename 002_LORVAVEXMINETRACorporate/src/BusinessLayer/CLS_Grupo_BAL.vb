' Passes group reads and writes straight through to the shared methods of CLS_Grupo_DAL. Each
' method returns exactly what the data layer returns, and the Catch blocks here only rethrow.
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.DataLayer

Namespace BusinessLayer
Public Class CLS_Grupo_BAL

    ''' <summary>
    ''' No return type is declared, so callers get an Object. The data layer builds it from a left
    ''' outer join, so a group appears once for each linked user.
    ''' </summary>
    Public Shared Function GetGroupsRelated(ByVal ConnectionString As String)
        Try
            Return CLS_Grupo_DAL.GetGroupsRelated(ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetAllInTable() As DataTable
        Try
            Return CLS_Grupo_DAL.GetAllInTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Insert(ByVal Group As CLS_GROUP) As Integer
        Try
            Return CLS_Grupo_DAL.Insert(Group)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Update(ByVal Group As CLS_GROUP) As Integer
        Try
            Return CLS_Grupo_DAL.Update(Group)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Delete(ByVal Id As Integer) As Integer
        Return CLS_Grupo_DAL.Delete(Id)
    End Function

    Public Shared Function HasUsers(ByVal GroupName As String) As Boolean
        Return CLS_Grupo_DAL.HasUsers(GroupName)
    End Function

End Class
End Namespace
