' Routes CLS_PUESTO reads, inserts, updates and deletes to the shared methods of CLS_Puesto_DAL.
' Only GetAllInTable adds its own label to the error message; the other methods rethrow or let
' errors pass unchanged.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.DataLayer

Namespace BusinessLayer
Public Class CLS_Puesto_BAL
    Dim Dal As CLS_Puesto_DAL

    Public Sub New()
        Me.Dal = New CLS_Puesto_DAL
    End Sub

    Public Shared Function GetAllInTable() As DataTable
        Try
            Return CLS_Puesto_DAL.GetAllInTable
        Catch ex As Exception
            Throw New Exception(String.Format("GetAllInTable: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function Insert(ByVal Puesto As CLS_PUESTO) As Integer
        Try
            Return CLS_Puesto_DAL.Insert(Puesto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Update(ByVal Puesto As CLS_PUESTO) As Integer
        Try
            Return CLS_Puesto_DAL.Update(Puesto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This method does not call HasUsers itself, so any check for linked users must happen before
    ''' Delete is called.
    ''' </summary>
    Public Shared Function Delete(Id As Integer) As Integer
        Try
            Return CLS_Puesto_DAL.Delete(Id)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetPuestoByClave(ByVal Clave As String) As CLS_PUESTO
        Return CLS_Puesto_DAL.GetPuestoByClave(Clave)
    End Function

    Public Shared Function HasUsers(ByVal ClavePuesto As String) As Boolean
        Return CLS_Puesto_DAL.HasUsers(ClavePuesto)
    End Function
End Class
End Namespace
