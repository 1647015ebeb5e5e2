Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes
    ''' <summary>Sistemas (aplicaciones) a los que se dan permisos: tabla dbSISTEMAS de la base de datos de passwords.</summary>
    Public Class CLS_SISTEMA

#Region "   SHARED"
        ''' <summary>Todos los sistemas: ID, CVESIS99 (clave) y DESSIS99 (descripción).</summary>
        Public Shared Function GetAllSistemas_() As DataTable
            Try
                Return SqlHelper.ExecuteDatatable("SELECT ID, CVESIS99, DESSIS99 FROM dbSISTEMAS", CLS_ELEMENTO.DbPassConnectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllSistemas_: {ex.Message}")
            End Try
        End Function
#End Region

    End Class
End Namespace
