Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes
    ''' <summary>
    ''' Puesto (tabla dbTABPUESS). Los métodos de la base de datos central usan la base de datos central, los
    ''' ...DbPass, Insert y Update la base de datos de passwords del proyecto (GLOBAL.CONFIG), y los
    ''' terminados en "_" la que indique la bandera LoadFromDbMinetra de GLOBAL.
    ''' </summary>
    Public Class CLS_PUESTO
        Inherits CLS_ELEMENTO

#Region "   PROPERTIES"
        ''' <summary>Clave del puesto (CVEPUESS).</summary>
        Public Property Clave As String = String.Empty
        ''' <summary>Descripción (DESPUESS).</summary>
        Public Property Descripcion As String = String.Empty
#End Region

#Region "   PROJECT DATABASE"
        ''' <summary>Inserta el puesto en la base de datos de passwords; devuelve el nuevo ID.</summary>
        Public Function Insert() As Integer
            Try
                Dim sql As String = "INSERT INTO dbTABPUESS (CVEPUESS, DESPUESS, NIVEL, DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN) " &
                                    "VALUES (@CVEPUESS, @DESPUESS, @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN);" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Return ToId(SqlHelper.ExecuteScalar(sql, DbPassConnectionString, PuestoParameters().ToArray()))
            Catch ex As Exception
                Throw New Exception($"Insert: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Actualiza en la base de datos de passwords el puesto con la misma clave (el objeto puede
        ''' venir de la base de datos central, con otro ID). Devuelve los renglones afectados.
        ''' </summary>
        Public Function Update() As Integer
            Try
                Dim sql As String = "UPDATE dbTABPUESS SET DESPUESS = @DESPUESS, NIVEL = @NIVEL, DIAINI = @DIAINI, DIAFIN = @DIAFIN, " &
                                    "DIAS = @DIAS, HORAINI = @HORAINI, HORAFIN = @HORAFIN WHERE CVEPUESS = @CVEPUESS"
                Return SqlHelper.ExecuteNonQuery(sql, DbPassConnectionString, PuestoParameters().ToArray())
            Catch ex As Exception
                Throw New Exception($"Update: {ex.Message}")
            End Try
        End Function

        Private Function PuestoParameters() As List(Of SqlParameter)
            Dim parameters As List(Of SqlParameter) = ScheduleParameters()
            parameters.Add(New SqlParameter("@CVEPUESS", If(Me.Clave, String.Empty)))
            parameters.Add(New SqlParameter("@DESPUESS", If(Me.Descripcion, String.Empty)))
            Return parameters
        End Function

        ''' <summary>Puestos de la base de datos de passwords actual o de la central (la bandera LoadFromDbMinetra de GLOBAL).</summary>
        Public Shared Function GetAllPuestos_() As DataTable
            Return GetAllPuestos(CurrentConnectionString)
        End Function

        Public Shared Function GetPuestoByClave_(ByVal clave As String) As CLS_PUESTO
            Try
                Return GetEntityObject(FirstRow("SELECT TOP 1 * FROM dbTABPUESS WHERE CVEPUESS = @CVEPUESS", CurrentConnectionString,
                                                New SqlParameter("@CVEPUESS", If(clave, String.Empty))))
            Catch ex As Exception
                Throw New Exception($"GetPuestoByClave_: {ex.Message}")
            End Try
        End Function

        Public Shared Function GetPuestoById_(ByVal id As Integer) As CLS_PUESTO
            Try
                Return GetEntityObject(FirstRow($"SELECT TOP 1 * FROM dbTABPUESS WHERE {CurrentKeyColumn} = @ID", CurrentConnectionString,
                                                New SqlParameter("@ID", id)))
            Catch ex As Exception
                Throw New Exception($"GetPuestoById_: {ex.Message}")
            End Try
        End Function

        ''' <summary>Puesto por clave en la base de datos de passwords del proyecto, o Nothing.</summary>
        Public Shared Function GetPuestoByClaveDbPass(ByVal clave As String) As CLS_PUESTO
            Try
                Return GetEntityObject(FirstRow("SELECT TOP 1 * FROM dbTABPUESS WHERE CVEPUESS = @CVEPUESS", DbPassConnectionString,
                                                New SqlParameter("@CVEPUESS", If(clave, String.Empty))))
            Catch ex As Exception
                Throw New Exception($"GetPuestoByClaveDbPass: {ex.Message}")
            End Try
        End Function
#End Region

#Region "   CENTRAL DATABASE"
        ''' <summary>Copia el puesto a la base de datos central con la licencia; devuelve el nuevo CVE_ENC.</summary>
        Public Function SaveInDbMinetra(ByVal license As String) As Integer
            Try
                Dim sql As String = "INSERT INTO dbTABPUESS (FHA_ALTA, CVEPUESS, DESPUESS, NIVEL, DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN, LICENSE) " &
                                    "VALUES (GETDATE(), @CVEPUESS, @DESPUESS, @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN, @LICENSE);" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Dim parameters As List(Of SqlParameter) = PuestoParameters()
                parameters.Add(New SqlParameter("@LICENSE", If(license, String.Empty)))
                Return ToId(SqlHelper.ExecuteScalar(sql, DbMinetraConnectionString, parameters.ToArray()))
            Catch ex As Exception
                Throw New Exception($"SaveInDbMinetra: {ex.Message}")
            End Try
        End Function
#End Region

#Region "   SHARED"
        ''' <summary>Todos los puestos (todas las columnas de dbTABPUESS) de la base de datos indicada.</summary>
        Public Shared Function GetAllPuestos(ByVal connectionString As String) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable("SELECT * FROM dbTABPUESS", connectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllPuestos: {ex.Message}")
            End Try
        End Function

        ''' <summary>Puesto a partir de un renglón de dbTABPUESS (central o de passwords); Nothing si row es Nothing.</summary>
        Public Shared Function GetEntityObject(ByVal row As DataRow) As CLS_PUESTO
            Try
                If row Is Nothing Then Return Nothing
                Dim puesto As New CLS_PUESTO
                puesto.LoadElemento(row)
                puesto.Clave = GetString(row, "CVEPUESS")
                puesto.Descripcion = GetString(row, "DESPUESS")
                Return puesto
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function
#End Region

    End Class
End Namespace
