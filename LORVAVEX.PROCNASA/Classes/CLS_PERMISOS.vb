Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes
    ''' <summary>
    ''' Permisos de un usuario (o de un puesto) en un sistema: renglón de dbPERMISOS de la base de
    ''' datos de passwords del proyecto. Permisos guarda las opciones permitidas como texto.
    ''' </summary>
    Public Class CLS_PERMISOS

#Region "   PROPERTIES"
        Public Property SistemaId As Integer
        Public Property Permisos As String = String.Empty
#End Region

#Region "   SHARED"
        ''' <summary>
        ''' Permisos del usuario en el sistema indicado. Si no tiene, devuelve un objeto vacío con
        ''' el sistema asignado.
        ''' </summary>
        Public Shared Function GetPermisosByUserAndSystem_(ByVal systemId As Object, ByVal userId As Integer) As CLS_PERMISOS
            Try
                Dim sistema As Integer = If(systemId Is Nothing OrElse IsDBNull(systemId), 0, CInt(systemId))
                Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT TOP 1 * FROM dbPERMISOS WHERE SISTEMA_ID = @SISTEMA_ID AND USUARIO_ID = @USUARIO_ID",
                                                                 CLS_ELEMENTO.DbPassConnectionString,
                                                                 New SqlParameter("@SISTEMA_ID", sistema), New SqlParameter("@USUARIO_ID", userId))
                If dt.Rows.Count > 0 Then Return GetEntityObject(dt.Rows(0))
                Return New CLS_PERMISOS With {.SistemaId = sistema}
            Catch ex As Exception
                Throw New Exception($"GetPermisosByUserAndSystem_: {ex.Message}")
            End Try
        End Function

        ''' <summary>Permisos a partir de un renglón de dbPERMISOS.</summary>
        Friend Shared Function GetEntityObject(ByVal row As DataRow) As CLS_PERMISOS
            Return New CLS_PERMISOS With {
                .SistemaId = CLS_ELEMENTO.GetInt(row, "SISTEMA_ID", 0),
                .Permisos = CLS_ELEMENTO.GetString(row, "PERMISOS")}
        End Function
#End Region

    End Class
End Namespace
