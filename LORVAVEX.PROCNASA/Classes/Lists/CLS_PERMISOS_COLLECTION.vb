Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes.Lists
    ''' <summary>Lista de permisos por sistema (CLS_PERMISOS) de un usuario o puesto.</summary>
    Public Class CLS_PERMISOS_COLLECTION

#Region "   MEMBERS"
        ''' <summary>
        ''' Backing list in insertion order; it can hold Nothing entries, which GetIndexByID_ skips
        ''' when searching.
        ''' </summary>
        Private ReadOnly m_Items As New List(Of CLS_PERMISOS)
#End Region

#Region "   PROPERTIES"
        ''' <summary>
        ''' Goes straight to the list, so an index outside 0 to Count - 1 throws the List's
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As CLS_PERMISOS
            Get
                Return m_Items(index)
            End Get
            Set(value As CLS_PERMISOS)
                m_Items(index) = value
            End Set
        End Property
#End Region

#Region "   METHODS"
        Public Sub Add(ByVal item As CLS_PERMISOS)
            m_Items.Add(item)
        End Sub

        Public Sub Clear()
            m_Items.Clear()
        End Sub

        ''' <summary>Posición de los permisos del sistema id, o -1.</summary>
        Public Function GetIndexByID_(ByVal id As Object) As Integer
            ' Nothing and DBNull both give -1, the same as "not found", so a raw DataRow value can
            ' be passed without checking it first.
            If id Is Nothing OrElse IsDBNull(id) Then Return -1
            ' CInt throws if the value can't be converted to Integer, and that error is not caught
            ' here.
            Dim sistema As Integer = CInt(id)
            ' Returns the first match only, so if two entries share a SistemaId the later one is
            ' never found.
            Return m_Items.FindIndex(Function(p) p IsNot Nothing AndAlso p.SistemaId = sistema)
        End Function

        ''' <summary>Permisos por sistema del puesto (dbPERMISOS con PUESTO_ID y sin usuario) en la base de datos de passwords.</summary>
        Public Shared Function GetPuestoPermisosCollection_(ByVal puestoId As Integer) As CLS_PERMISOS_COLLECTION
            Try
                Dim result As New CLS_PERMISOS_COLLECTION
                ' USUARIO_ID = 0 selects the rows that belong to the puesto and not to a single
                ' user; puestoId goes in as a SQL parameter.
                Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM dbPERMISOS WHERE PUESTO_ID = @PUESTO_ID AND USUARIO_ID = 0",
                                                                 CLS_ELEMENTO.DbPassConnectionString, New SqlParameter("@PUESTO_ID", puestoId))
                For Each row As DataRow In dt.Rows
                    ' Rows keep the order the query returns them in; the query has no ORDER BY.
                    result.Add(CLS_PERMISOS.GetEntityObject(row))
                Next
                Return result
            Catch ex As Exception
                ' Only the message is carried over; the original exception is not attached as
                ' InnerException.
                Throw New Exception($"GetPuestoPermisosCollection_: {ex.Message}")
            End Try
        End Function
#End Region

    End Class
End Namespace
