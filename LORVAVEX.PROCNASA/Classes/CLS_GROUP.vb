Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes
    ''' <summary>
    ''' Grupo de usuarios (tabla dbGROUPS; relación con usuarios en dbREL_GROUP_USER por
    ''' GROUP_NAME). Los métodos de la base de datos central usan la base de datos central, los ...DbPass, Insert,
    ''' Update y Delete la base de datos de passwords del proyecto (GLOBAL.CONFIG), y los terminados
    ''' en "_" la que indique la bandera LoadFromDbMinetra de GLOBAL.
    ''' </summary>
    Public Class CLS_GROUP
        Inherits CLS_ELEMENTO

#Region "   PROPERTIES"
        ''' <summary>Clave del grupo (GROUP_NAME).</summary>
        Public Property Clave As String = String.Empty
        ''' <summary>Descripción (GROUP_DESCRIPTION).</summary>
        Public Property Descripcion As String = String.Empty
#End Region

#Region "   PROJECT DATABASE"
        ''' <summary>Inserta el grupo en la base de datos de passwords; devuelve el nuevo ID.</summary>
        Public Function Insert() As Integer
            Try
                Dim sql As String = "INSERT INTO dbGROUPS (GROUP_NAME, GROUP_DESCRIPTION, STATUS, NIVEL, DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN, CREATE_DATE, CREATE_USER) " &
                                    "VALUES (@GROUP_NAME, @GROUP_DESCRIPTION, 0, @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN, GETDATE(), @CREATE_USER);" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Dim parameters As List(Of SqlParameter) = GroupParameters()
                parameters.Add(New SqlParameter("@CREATE_USER", If([GLOBAL].gUsuario Is Nothing, 0, [GLOBAL].gUsuario.ID)))
                Return ToId(SqlHelper.ExecuteScalar(sql, DbPassConnectionString, parameters.ToArray()))
            Catch ex As Exception
                Throw New Exception($"Insert: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Actualiza en la base de datos de passwords el grupo con la misma clave (el objeto puede
        ''' venir de la base de datos central, con otro ID). Devuelve los renglones afectados.
        ''' </summary>
        Public Function Update() As Integer
            Try
                Dim sql As String = "UPDATE dbGROUPS SET GROUP_DESCRIPTION = @GROUP_DESCRIPTION, NIVEL = @NIVEL, DIAINI = @DIAINI, DIAFIN = @DIAFIN, " &
                                    "DIAS = @DIAS, HORAINI = @HORAINI, HORAFIN = @HORAFIN WHERE GROUP_NAME = @GROUP_NAME"
                Return SqlHelper.ExecuteNonQuery(sql, DbPassConnectionString, GroupParameters().ToArray())
            Catch ex As Exception
                Throw New Exception($"Update: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Elimina de la base de datos de passwords el grupo con esa clave y sus relaciones con
        ''' usuarios. Devuelve los grupos eliminados.
        ''' </summary>
        Public Function Delete(ByVal clave As String) As Integer
            Try
                Dim result As Integer = SqlHelper.ExecuteNonQuery("DELETE FROM dbGROUPS WHERE GROUP_NAME = @GROUP_NAME", DbPassConnectionString,
                                                                  New SqlParameter("@GROUP_NAME", If(clave, String.Empty)))
                SqlHelper.ExecuteNonQuery("DELETE FROM dbREL_GROUP_USER WHERE GROUP_NAME = @GROUP_NAME", DbPassConnectionString,
                                          New SqlParameter("@GROUP_NAME", If(clave, String.Empty)))
                Return result
            Catch ex As Exception
                Throw New Exception($"Delete: {ex.Message}")
            End Try
        End Function

        Private Function GroupParameters() As List(Of SqlParameter)
            Dim parameters As List(Of SqlParameter) = ScheduleParameters()
            parameters.Add(New SqlParameter("@GROUP_NAME", If(Me.Clave, String.Empty)))
            parameters.Add(New SqlParameter("@GROUP_DESCRIPTION", If(Me.Descripcion, String.Empty)))
            Return parameters
        End Function

        ''' <summary>Grupos de la base de datos de passwords actual o de la central (la bandera LoadFromDbMinetra de GLOBAL).</summary>
        Public Shared Function GetAllGroups_() As DataTable
            Return GetAllGroups(CurrentConnectionString)
        End Function

        Public Shared Function GetGroupByCode_(ByVal code As String) As CLS_GROUP
            Try
                Return GetEntityObject(FirstRow("SELECT TOP 1 * FROM dbGROUPS WHERE GROUP_NAME = @GROUP_NAME", CurrentConnectionString,
                                                New SqlParameter("@GROUP_NAME", If(code, String.Empty))))
            Catch ex As Exception
                Throw New Exception($"GetGroupByCode_: {ex.Message}")
            End Try
        End Function

        Public Shared Function GetGroupById_(ByVal id As Integer) As CLS_GROUP
            Try
                Return GetEntityObject(FirstRow($"SELECT TOP 1 * FROM dbGROUPS WHERE {CurrentKeyColumn} = @ID", CurrentConnectionString,
                                                New SqlParameter("@ID", id)))
            Catch ex As Exception
                Throw New Exception($"GetGroupById_: {ex.Message}")
            End Try
        End Function

        ''' <summary>Grupo por clave en la base de datos de passwords del proyecto, o Nothing.</summary>
        Public Shared Function GetGroupByCodeDbPass(ByVal code As String) As CLS_GROUP
            Try
                Return GetEntityObject(FirstRow("SELECT TOP 1 * FROM dbGROUPS WHERE GROUP_NAME = @GROUP_NAME", DbPassConnectionString,
                                                New SqlParameter("@GROUP_NAME", If(code, String.Empty))))
            Catch ex As Exception
                Throw New Exception($"GetGroupByCodeDbPass: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Relaciones usuario-grupo de una base de datos de passwords, con USER_ID (ID del usuario)
        ''' y GROUP_ID (ID del grupo) resueltos por INICPW y GROUP_NAME.
        ''' </summary>
        Public Shared Function GetAllRelations(ByVal connectionString As String) As DataTable
            Try
                Dim sql As String = "SELECT rel.GROUP_NAME, rel.INICPW, rel.STATUS, rel.CREATE_DATE, rel.CREATE_USER, rel.CREATE_USER_INICPW, " &
                                    "usr.ID AS USER_ID, grp.ID AS GROUP_ID " &
                                    "FROM dbREL_GROUP_USER rel " &
                                    "LEFT JOIN dbTABPASS usr ON usr.INICPW = rel.INICPW " &
                                    "LEFT JOIN dbGROUPS grp ON grp.GROUP_NAME = rel.GROUP_NAME"
                Return SqlHelper.ExecuteDatatable(sql, connectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllRelations: {ex.Message}")
            End Try
        End Function
#End Region

#Region "   CENTRAL DATABASE"
        ''' <summary>
        ''' Copia el grupo a la base de datos central con la licencia; devuelve el nuevo CVE_ENC. La
        ''' tabla central no guarda el proyecto de origen, así que projectId no se escribe.
        ''' </summary>
        Public Function SaveInDbMinetra(ByVal projectId As Integer, ByVal license As String) As Integer
            Try
                Dim sql As String = "INSERT INTO dbGROUPS (FHA_ALTA, GROUP_NAME, GROUP_DESCRIPTION, STATUS, NIVEL, DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN, CREATE_DATE, CREATE_USER, LICENSE) " &
                                    "VALUES (GETDATE(), @GROUP_NAME, @GROUP_DESCRIPTION, 0, @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN, GETDATE(), @CREATE_USER, @LICENSE);" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Dim parameters As List(Of SqlParameter) = GroupParameters()
                parameters.Add(New SqlParameter("@CREATE_USER", If([GLOBAL].gUsuario Is Nothing, 0, [GLOBAL].gUsuario.ID)))
                parameters.Add(New SqlParameter("@LICENSE", If(license, String.Empty)))
                Return ToId(SqlHelper.ExecuteScalar(sql, DbMinetraConnectionString, parameters.ToArray()))
            Catch ex As Exception
                Throw New Exception($"SaveInDbMinetra: {ex.Message}")
            End Try
        End Function
#End Region

#Region "   SHARED"
        ''' <summary>Todos los grupos (todas las columnas de dbGROUPS) de la base de datos indicada.</summary>
        Public Shared Function GetAllGroups(ByVal connectionString As String) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable("SELECT * FROM dbGROUPS", connectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllGroups: {ex.Message}")
            End Try
        End Function

        ''' <summary>Grupo a partir de un renglón de dbGROUPS (central o de passwords); Nothing si row es Nothing.</summary>
        Public Shared Function GetEntityObject(ByVal row As DataRow) As CLS_GROUP
            Try
                If row Is Nothing Then Return Nothing
                Dim group As New CLS_GROUP
                group.LoadElemento(row)
                group.Clave = GetString(row, "GROUP_NAME")
                group.Descripcion = GetString(row, "GROUP_DESCRIPTION")
                Return group
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function
#End Region

    End Class
End Namespace
