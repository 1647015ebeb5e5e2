Imports System.Data.SqlClient

Namespace DataAccess
    ''' <summary>
    ''' Acceso a datos con un SqlDataAdapter que el llamador llena (DataAdapter.Fill).
    ''' </summary>
    Public Class CLS_DATA

#Region "   MEMBERS"
        Private m_ConnectionString As String = String.Empty

        ''' <summary>Adaptador creado por SetDataAdapter_.</summary>
        Public DataAdapter As SqlDataAdapter
#End Region

#Region "   METHODS"
        ''' <summary>Cadena de conexión que usará el siguiente adaptador.</summary>
        Public Sub SetConnection_(ByVal connectionString As String)
            Me.m_ConnectionString = connectionString
        End Sub

        ''' <summary>Crea DataAdapter para la consulta sobre la conexión indicada.</summary>
        Public Sub SetDataAdapter_(ByVal sql As String)
            Try
                Me.DataAdapter = New SqlDataAdapter(sql, New SqlConnection(Me.m_ConnectionString))
            Catch ex As Exception
                Throw New Exception($"SetDataAdapter_: {ex.Message}")
            End Try
        End Sub
#End Region

    End Class
End Namespace
