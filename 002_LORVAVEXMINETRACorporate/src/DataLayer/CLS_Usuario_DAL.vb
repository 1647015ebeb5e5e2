Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
Public Class CLS_Usuario_DAL


    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted T-SQL literal: O'Neil
    ''' becomes O''Neil. Nothing becomes an empty string, so callers embedding it get ''.
    ''' </summary>
    Private Shared Function SqlText(value As Object) As String
        If value Is Nothing Then Return String.Empty
        Return value.ToString().Replace("'", "''")
    End Function

#Region "Get Table"
    ''' <summary>
    ''' The inner join drops users with no row in dbREL_GROUP_USER and repeats a user once per group
    ''' they belong to. Unlike most methods here, it runs on the connection string passed in rather
    ''' than the global one.
    ''' </summary>
    Public Shared Function GetUsuarioByGroupRelated(ConnectionString As String) As DataTable
        Try
            ' CVE_ENC is aliased to ID so the result has the same key column name as other readers
            ' of user rows.
            Dim sSql As String = "select grpusr.GROUP_NAME,usr.CVE_ENC as ID, usr.LOGIN, usr.INICPW, usr.NOMBREPW,usr.EMAIL, usr.TELEFONO, usr.CVEPUESS" &
                                " from dbTABPASS usr inner join dbREL_GROUP_USER grpusr on usr.INICPW = grpusr.INICPW"
            Return SqlHelper.ExecuteDatatable(sSql, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetUsuarioByGroupRelated: {0}", ex.Message))
        End Try

    End Function
#End Region

#Region "Insert,Update & Delete"
    ''' <summary>
    ''' Works in two batches: the user row first, then its group links. It returns the new identity
    ''' value, and the group links are written only when that value is positive.
    ''' </summary>
    Public Shared Function Insert(User As CLS_USUARIO) As Integer
        Dim returnValue As Integer
        Dim groupRows As Integer
        Dim sb As New System.Text.StringBuilder

        Try
            ' The INSERT and the identity SELECT share one transaction. The scalar read back is
            ' the identity of the row just inserted.
            sb.Append("BEGIN TRAN;")
            sb.Append("INSERT INTO dbTABPASS (")
            sb.Append("FHA_ALTA,INICPW,NOMBREPW,LOGIN,PASET,EMAIL,CVEPUESS,NIVEL,DIAINI,DIAFIN,DIAS,")
            sb.Append("HORAINI,HORAFIN,CODIGO,INICPW_JEFE,USAR_EMAIL,TELEFONO,IS_SUPER_USER,LICENSE")
            sb.Append(" ) VALUES ( ")
            sb.Append("GETDATE(),")
            sb.AppendFormat("'{0}',", SqlText(User.Iniciales))
            sb.AppendFormat("'{0}',", SqlText(User.Nombre))
            sb.AppendFormat("'{0}',", SqlText(User.Login))
            ' The password is stored only after passing through Funciones.Codifica_.
            ' GetEntityWithoutResolutive passes the stored value through Funciones.Decodifica_.
            sb.AppendFormat("'{0}',", SqlText(Funciones.Codifica_(User.Password)))
            sb.AppendFormat("'{0}',", SqlText(User.Correo))
            sb.AppendFormat("'{0}',", SqlText(User.ClavePuesto.ToString))
            ' Nivel, DiaInicio and DiaFin are written unquoted as numeric literals.
            sb.AppendFormat(" {0} ,", User.Nivel.ToString())
            sb.AppendFormat(" {0} ,", User.DiaInicio.ToString)
            sb.AppendFormat(" {0} ,", User.DiaFin.ToString)
            sb.AppendFormat("'{0}',", SqlText(User.Dias))

            ' Format with "0#" pads to two digits, so hour 7 and minute 5 give "07:05:00". An hour
            ' above 23 or a minute above 59 makes Convert.ToDateTime throw, and the error surfaces
            ' as "Insert: ...".
            Dim hr1 As String = Format(User.HoraInicial, "0#") & ":" & Format(User.MinutoInicial, "0#") & ":00"
            sb.AppendFormat("'{0}',", Convert.ToDateTime(hr1).ToString("HH:mm:ss"))
            Dim hr2 As String = Format(User.HoraFinal, "0#") & ":" & Format(User.MinutoFinal, "0#") & ":00"
            sb.AppendFormat("'{0}',", Convert.ToDateTime(hr2).ToString("HH:mm:ss"))


            sb.AppendFormat("'{0}',", SqlText(User.Codigo))
            sb.AppendFormat("'{0}',", SqlText(User.InicialesJefe))

            sb.AppendFormat(" {0} ,", User.UseEmail)
            sb.AppendFormat("'{0}',", SqlText(User.Telefono))
            sb.AppendFormat(" {0} ,", If(User.IsSuperUser, 1, 0))
            ' Every inserted user is tagged with the licence serial from the global configuration.
            sb.AppendFormat("'{0}' ", [GLOBAL].CONFIG_CORP.LicenseSerial)
            sb.AppendFormat(");")
            sb.AppendFormat("SELECT @@IDENTITY As 'Identity';")
            sb.AppendFormat("COMMIT TRAN;")

            ' CInt fails if the batch yields no value, and that failure is rethrown with the
            ' "Insert:" prefix.
            returnValue = CInt(SqlHelper.ExecuteScalar(sb.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString))

            ' By the time this second batch runs, the user row is already committed. An exception
            ' from here still escapes this method even though the user exists.
            If returnValue > 0 Then
                sb.Clear()
                sb.Append("BEGIN TRAN;")
                ' Any existing links for these initials are removed first, so the group set ends
                ' up exactly what the user object carries.
                sb.AppendFormat("DELETE dbREL_GROUP_USER where INICPW='{0}';", SqlText(User.Iniciales))
                sb.Append("INSERT INTO dbRel_GROUP_USER (")
                sb.Append("GROUP_NAME,INICPW,STATUS,CREATE_DATE,CREATE_USER,CREATE_USER_INICPW,LICENSE")
                sb.Append(") VALUES ")
                Dim dml As String = String.Empty
                ' With names in GroupsNames, one VALUES tuple is built per name. With none, a
                ' single tuple uses GroupCode. The creating user's ID and initials come from
                ' [GLOBAL].gUsuario.
                If User.GroupsNames.Count > 0 Then
                    User.GroupsNames.ForEach(Sub(Name) dml &= String.Format("( '{0}','{1}', 0, getDate(), {2},'{3}','{4}' ),",
                                                                        SqlText(Name), SqlText(User.Iniciales), [GLOBAL].gUsuario.ID, SqlText([GLOBAL].gUsuario.Iniciales), [GLOBAL].CONFIG_CORP.LicenseSerial))
                    ' Each tuple ends with a comma, and TrimEnd removes the last one. For groups A
                    ' and B the result is "( 'A',...),( 'B',...)".
                    sb.Append(dml.TrimEnd(","c))
                Else
                    sb.Append(String.Format("('{0}','{1}', 0, getDate(), {2},'{3}','{4}')",
                                        SqlText(User.GroupCode), SqlText(User.Iniciales), [GLOBAL].gUsuario.ID, SqlText([GLOBAL].gUsuario.Iniciales), [GLOBAL].CONFIG_CORP.LicenseSerial))
                End If

                sb.Append(";")
                sb.Append("COMMIT TRAN;")
                groupRows = SqlHelper.ExecuteNonQuery(sb.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            End If

            Return returnValue

        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Rows are matched on INICPW, so the initials act as the key and are never changed. FHA_ALTA
    ''' and LICENSE are left as inserted.
    ''' </summary>
    Public Shared Function Update(User As CLS_USUARIO) As Integer
        Dim returnValue As Integer
        Dim groupRows As Integer
        Dim sb As New System.Text.StringBuilder
        Try
            sb.AppendLine("UPDATE dbTABPASS SET ")
            sb.Append("FHA_CAMBIO = GETDATE(),")
            sb.AppendFormat("NOMBREPW = '{0}',", SqlText(User.Nombre))
            sb.AppendFormat("LOGIN = '{0}',", SqlText(User.Login))
            ' The password is re-encoded and rewritten on every update, even if it did not change.
            sb.AppendFormat("PASET = '{0}',", SqlText(Funciones.Codifica_(User.Password)))
            sb.AppendFormat("EMAIL = '{0}',", SqlText(User.Correo))
            sb.AppendFormat("CVEPUESS = '{0}',", SqlText(User.ClavePuesto))
            sb.AppendFormat("NIVEL = {0},", User.Nivel)
            sb.AppendFormat("DIAINI = {0},", User.DiaInicio)
            sb.AppendFormat("DIAFIN = {0},", User.DiaFin)
            sb.AppendFormat("DIAS = '{0}',", SqlText(User.Dias))

            Dim hr1 As String = Format(User.HoraInicial, "0#") & ":" & Format(User.MinutoInicial, "0#") & ":00"
            sb.AppendFormat("HORAINI='{0}',", Convert.ToDateTime(hr1).ToString("HH:mm:ss"))
            Dim hr2 As String = Format(User.HoraFinal, "0#") & ":" & Format(User.MinutoFinal, "0#") & ":00"
            sb.AppendFormat("HORAFIN='{0}',", Convert.ToDateTime(hr2).ToString("HH:mm:ss"))

            sb.AppendFormat("CODIGO = '{0}',", SqlText(User.Codigo))
            sb.AppendFormat("INICPW_JEFE = '{0}',", SqlText(User.InicialesJefe))
            sb.AppendFormat("TELEFONO = '{0}',", SqlText(User.Telefono))
            sb.AppendFormat("IS_SUPER_USER = {0},", If(User.IsSuperUser, 1, 0))
            ' USAR_EMAIL is the last SET item, so it carries no trailing comma before the WHERE
            ' clause.
            sb.AppendFormat("USAR_EMAIL = {0}", User.UseEmail)
            sb.AppendFormat(" WHERE INICPW = '{0}';", SqlText(User.Iniciales))
            returnValue = SqlHelper.ExecuteNonQuery(sb.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            ' If no row matched the initials, the method returns 0 and the group links are left
            ' untouched. Otherwise it returns User.ID instead of the row count.
            If returnValue > 0 Then
                returnValue = User.ID
                sb.Clear()
                sb.AppendLine("BEGIN TRAN;")
                ' As in Insert, all links for the initials are deleted and rebuilt from
                ' GroupsNames, or from GroupCode when that list is empty.
                sb.AppendFormat("DELETE dbREL_GROUP_USER where INICPW='{0}'", SqlText(User.Iniciales))
                sb.Append("INSERT INTO dbRel_GROUP_USER (")
                sb.Append("GROUP_NAME,INICPW,STATUS,CREATE_DATE,CREATE_USER,CREATE_USER_INICPW,LICENSE")
                sb.Append(") VALUES ")
                Dim dml As String = String.Empty
                If User.GroupsNames.Count > 0 Then
                    User.GroupsNames.ForEach(Sub(Name) dml &= String.Format("('{0}','{1}', 0, getDate(), {2},'{3}','{4}' ),",
                                                                     SqlText(Name), SqlText(User.Iniciales), [GLOBAL].gUsuario.ID, SqlText([GLOBAL].gUsuario.Iniciales), [GLOBAL].CONFIG_CORP.LicenseSerial))
                    sb.Append(dml.TrimEnd(","c))
                Else
                    sb.Append(String.Format("('{0}','{1}', 0, getDate(),{2}, '{3}','{4}')",
                                             SqlText(User.GroupCode), SqlText(User.Iniciales), [GLOBAL].gUsuario.ID, SqlText([GLOBAL].gUsuario.Iniciales), [GLOBAL].CONFIG_CORP.LicenseSerial))
                End If
                sb.Append(";")
                sb.Append("COMMIT TRAN;")
                groupRows = SqlHelper.ExecuteNonQuery(sb.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            End If
            Return returnValue
        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The link rows are deleted before the user row because their subquery finds the initials
    ''' through the user row's CVE_ENC. Reversing the order would leave the links in place.
    ''' </summary>
    Public Shared Function Delete(Id As Integer) As Integer
        Try
            Dim sb As New System.Text.StringBuilder
            sb.Append("BEGIN TRAN;")
            sb.AppendFormat("DELETE dbREL_GROUP_USER where INICPW IN (SELECT INICPW FROM dbTABPASS WHERE CVE_ENC={0});", Id)
            sb.AppendFormat("DELETE FROM dbTABPASS WHERE CVE_ENC={0};", Id)
            sb.Append("COMMIT TRAN;")
            ' Returns whatever count SqlHelper.ExecuteNonQuery reports for the whole batch.
            Dim returnValue As Integer = SqlHelper.ExecuteNonQuery(sb.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            Return returnValue
        Catch ex As Exception
            Throw New Exception(String.Format("Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Both statements key on the initials, so their order does not matter here. This overload has
    ''' no Try, so exceptions reach the caller without a method-name prefix.
    ''' </summary>
    Public Shared Function Delete(Initials As String) As Integer
        Dim sb As New System.Text.StringBuilder
        sb.Append("BEGIN TRAN;")
        sb.AppendFormat("DELETE FROM dbTABPASS WHERE INICPW='{0}';", SqlText(Initials))
        sb.AppendFormat("DELETE dbREL_GROUP_USER where INICPW='{0}'", SqlText(Initials))
        sb.Append("COMMIT TRAN;")
        Dim returnValue As Integer = SqlHelper.ExecuteNonQuery(sb.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Return returnValue

    End Function
#End Region

    ''' <summary>
    ''' Lists users who have at least one row in dbPROJECTPERMIT with PERMIT = 1, adding a PUESTO
    ''' column for the position text.
    ''' </summary>
    Public Shared Function GetTableAllUsersByProjectPermit() As DataTable
        Try
            Dim sb As New System.Text.StringBuilder
            ' DISTINCT collapses users who have permits on several projects. PUESTO starts as an
            ' empty nvarchar(50) placeholder.
            sb.AppendLine("select distinct usr.*,cast('' as nvarchar(50)) as PUESTO into #TmpUsr from dbTABPASS usr inner join dbPROJECTPERMIT prj on usr.INICPW = prj.INICIALES and PERMIT = 1;")
            ' Users whose CVEPUESS has no match in dbTABPUESS keep an empty PUESTO.
            sb.AppendLine("update #TmpUsr set PUESTO = dbTABPUESS.DESPUESS from dbTABPUESS where dbTABPUESS.CVEPUESS = #TmpUsr.CVEPUESS;")
            sb.AppendLine("select * from #TmpUsr;")
            sb.AppendLine("drop table #TmpUsr;")

            Dim dt As DataTable = SqlHelper.ExecuteDatatable(sb.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            ' An empty result is returned as Nothing rather than as an empty table, so callers
            ' must test for Nothing.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetTableAllUsersByProjectPermit: {0}", ex.Message))
        End Try


    End Function

    ''' <summary>
    ''' Unlike GetTableAllUsersByProjectPermit, this also counts permission granted through a group.
    ''' It returns the table even when it has no rows, and the position text goes in a column named
    ''' DESPUESS.
    ''' </summary>
    Public Shared Function GetUsersByProjectPermissions() As DataTable
        Try

            Dim sb As New System.Text.StringBuilder
            ' UNION ALL gathers the initials with a direct permit and those whose group has a
            ' permit in dbPROJECT_PERMIT_GROUPS. The GROUP BY in the next statement removes
            ' duplicates, such as a user granted both ways.
            sb.AppendLine("select INICIALES into #tmp1 from dbPROJECTPERMIT where PERMIT = 1")
            sb.AppendLine("union all")
            sb.AppendLine("select grpusr.INICPW as [INICIALES] from dbREL_GROUP_USER grpusr inner join dbPROJECT_PERMIT_GROUPS prmgrp on grpusr.GROUP_NAME = prmgrp.GROUP_CODE and prmgrp.permit = 1;")
            sb.AppendLine("select * into #tmp2 from #tmp1 group by INICIALES;")
            sb.AppendLine("select distinct usr.*, cast('' as nvarchar(50)) as DESPUESS into #TmpUsr from dbTABPASS usr inner join #tmp2 ini on usr.INICPW = ini.INICIALES;")
            sb.AppendLine("update #TmpUsr set DESPUESS = dbTABPUESS.DESPUESS from dbTABPUESS where dbTABPUESS.CVEPUESS = #TmpUsr.CVEPUESS;")
            sb.AppendLine("select * from #TmpUsr;")
            ' The temp tables are dropped inside the same batch after the final SELECT has
            ' produced the result.
            sb.AppendLine("drop table #tmp1;")
            sb.AppendLine("drop table #tmp2;")
            sb.AppendLine("drop table #TmpUsr;")

            Return SqlHelper.ExecuteDatatable(sb.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetUsersByProjectPermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' A Nothing row yields a CLS_Usuario_Info with default values, not Nothing. The row must carry
    ''' ID and PUESTO columns as integers, and INICPW, NOMBREPW, LOGIN, PASET and DIAS as non-null
    ''' values, or the conversion throws.
    ''' </summary>
    Public Shared Function GetEntityWithoutResolutive(row As DataRow) As CLS_USUARIO
        Dim User As New CLS_Usuario_Info
        Try
            If row IsNot Nothing Then
                With User
                    .ID = CInt(row("ID"))
                    .Iniciales = CStr(row("INICPW"))
                    .Nombre = CStr(row("NOMBREPW"))
                    .Login = CStr(row("LOGIN"))
                    .Password = Funciones.Decodifica_(CStr(row("PASET")))
                    .Correo = row("EMAIL").ToString.Trim
                    ' A NULL CODIGO becomes an empty string.
                    .Codigo = CStr(IIf(IsDBNull(row("CODIGO")), "", row("CODIGO")))
                    .Puesto = CInt(row("PUESTO"))
                    .Nivel = CInt(row("NIVEL"))
                    .DiaInicio = CInt(row("DIAINI"))
                    .DiaFin = CInt(row("DIAFIN"))
                    ' Only the hour and minute of the stored times are kept. "07:05:00" gives
                    ' HoraInicial 7 and MinutoInicial 5.
                    .HoraInicial = Convert.ToDateTime(row("HORAINI")).Hour

                    .HoraFinal = Convert.ToDateTime(row("HORAFIN")).Hour
                    .MinutoInicial = Convert.ToDateTime(row("HORAINI")).Minute
                    .MinutoFinal = Convert.ToDateTime(row("HORAFIN")).Minute

                    .Dias = CStr(row("DIAS"))
                    ' NULL turns into an empty string through ToString, so both NULL and blank
                    ' values map to 0. Any other text must parse as an integer.
                    .UseEmail = CInt(If(row("USAR_EMAIL").ToString.Trim.Length = 0, CObj(0), row("USAR_EMAIL").ToString.Trim))
                    .Telefono = row("TELEFONO").ToString.Trim
                    .InicialesJefe = row("INICPW_JEFE").ToString.Trim
                    ' NULL is read as not a super user.
                    .IsSuperUser = Not IsDBNull(row("IS_SUPER_USER")) AndAlso CBool(row("IS_SUPER_USER"))

                End With
            End If
            Return User
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityWithoutPermitions: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Existence is judged by GetUserIdFromDbPass returning a positive ID. Its 0 for "no row" reads
    ''' as False.
    ''' </summary>
    Public Shared Function ExistsInPass(Initials As String, ConnectionString As String) As Boolean
        Try
            Dim intId As Integer = GetUserIdFromDbPass(Initials, ConnectionString)
            Return intId > 0
        Catch ex As Exception
            Throw New Exception(String.Format("ExistsInPass: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no row has these initials. If several rows match, TOP 1 picks one without any
    ''' ordering.
    ''' </summary>
    Public Shared Function GetUserIdFromDbPass(Initials As String, ConnectionString As String) As Integer
        Try
            Dim sSql As String = String.Format("SELECT TOP 1 ID" &
                                        " FROM dbTABPASS" &
                                        " WHERE INICPW = '{0}'", SqlText(Initials))

            Dim dt As DataTable = SqlHelper.ExecuteDatatable(sSql, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0)("ID"))
            End If
            Return 0
        Catch ex As Exception
            Throw New Exception(String.Format("GetUserIdFromDbPass: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function GetFirstUser() As CLS_USUARIO
        Try
            ' With no ORDER BY, which row comes back is not fixed by the query.
            Dim sSql As String = "SELECT TOP 1 INICPW" &
                                 " FROM dbTABPASS"
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(sSql, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' The full user is loaded through CLS_User_BAL.GetUserByInitials using the trimmed
                ' initials. An empty table makes the method return Nothing.
                Return CLS_User_BAL.GetUserByInitials(dt.Rows(0)("INICPW").ToString.Trim)
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetFirstUser: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
