' Manages user records by passing most calls to CLS_Usuario_DAL, with two extra steps. Update also
' sends user ID 1 to the web service as the root user when it is flagged as super user.
' DeleteInAllProjects removes a user from every project it has permission on, then removes its
' permission records.
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects

Namespace BusinessLayer
Public Class CLS_Usuario_BAL

    Public Shared Function GetUsuarioGroupRelated(ByVal ConnectionString As String) As DataTable
        Try
            Return CLS_Usuario_DAL.GetUsuarioByGroupRelated(ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so callers get an Object.
    ''' </summary>
    Public Shared Function GetEntityWithoutResolutive(ByVal row As DataRow)
        Return CLS_Usuario_DAL.GetEntityWithoutResolutive(row)
    End Function

    Public Shared Function Insert(ByVal User As CLS_USUARIO) As Integer
        Try
            Return CLS_Usuario_DAL.Insert(User)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Update(ByVal User As CLS_USUARIO) As Integer
        Dim Id As Integer

        Try
            Id = CLS_Usuario_DAL.Update(User)

            ' Runs after the database update has completed, so a failure here cannot undo it.
            ' UpdateSuperAdmin catches its own errors, so Update always returns the data layer's
            ' Id.
            UpdateSuperAdmin(User)

            Return Id
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Delete(ByVal Id As Integer) As Integer
        Return CLS_Usuario_DAL.Delete(Id)
    End Function

    Public Shared Function Delete(ByVal Initials As String) As Integer
        Return CLS_Usuario_DAL.Delete(Initials)
    End Function

    Public Shared Function GetTableAllUsersByProjectPermit() As DataTable
        Return CLS_Usuario_DAL.GetTableAllUsersByProjectPermit()
    End Function

    ''' <summary>
    ''' Obtiene los usuarios sobre los cuales se permite tener relación con proyectos
    ''' </summary>
    Public Shared Function GetUsersByProjectPermissions() As DataTable
        Return CLS_Usuario_DAL.GetUsersByProjectPermissions()
    End Function

    Private Shared Function UpdateSuperAdmin(User As CLS_USUARIO) As Integer
        Try
            If Not User Is Nothing Then
                ' Only a user with ID 1 who is also flagged as super user is sent. For example, ID
                ' 1 with IsSuperUser False returns 0 without contacting the service.
                If User.ID = 1 AndAlso User.IsSuperUser = True Then
                    Dim Provider As New CLS_TorsaVexWebService_BAL()
                    Return Provider.SaveRootUser(CONFIG_CORP.LicenseSerial, ConvertToUserWS(User))
                End If
            End If
            Return 0
        Catch ex As Exception
            ' A failure is only written to the console, so the local update stays in place even
            ' when the remote copy is not saved.
            Console.WriteLine(String.Format("UpdateSuperAdmin: {0}", ex.Message))
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies the fields one to one, except Password, which is passed through Funciones.Codifica_
    ''' before sending.
    ''' </summary>
    Private Shared Function ConvertToUserWS(ByVal User As PROCNASA.Classes.CLS_USUARIO) As Corporate.TorsaVexWebService.CLS_SuperUserInfo
        Dim Admin As Corporate.TorsaVexWebService.CLS_SuperUserInfo
        Try
            Admin = New Corporate.TorsaVexWebService.CLS_SuperUserInfo
            With Admin
                .Initials = User.Iniciales
                .Name = User.Nombre
                .Login = User.Login
                .Password = Funciones.Codifica_(User.Password)
                .Email = User.Correo
                .Telefono = User.Telefono
            End With

            Return Admin
        Catch ex As Exception
            Throw New Exception(String.Format("ConvertToUserWS: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function ExistsInPass(ByVal Initials As String, ByVal ConnectionString As String) As Boolean
        Return CLS_Usuario_DAL.ExistsInPass(Initials, ConnectionString)
    End Function

    Public Shared Function GetUserIdFromDbPass(ByVal Initials As String, ByVal ConnectionString As String) As Integer
        Return CLS_Usuario_DAL.GetUserIdFromDbPass(Initials, ConnectionString)
    End Function

    Public Shared Function GetFirstUser() As CLS_USUARIO
        Return CLS_Usuario_DAL.GetFirstUser()
    End Function

    ''' <summary>
    ''' The permission list is read before DeletePermissions clears it, because the per-project
    ''' deletions rely on it. An exception at any step returns False and leaves earlier deletions in
    ''' place.
    ''' </summary>
    Public Shared Function DeleteInAllProjects(ByVal Initials As String) As Boolean
        Try
            'Obtenemos todos los proyectos registrados con los que esta relacionado el usuario
            Dim ProjectPermits As List(Of CLS_ProjectPermission_Info) = New CLS_ProjectPermit_BAL().GetProjectPermissions(Initials)

            ' When GetProjectPermissions returns Nothing, the loop is skipped but the permission
            ' records are still cleared.
            If Not ProjectPermits Is Nothing Then
                'Eliminamos al usuario en todos los proyectos donde esta.
                For Each ProjectPermit As CLS_ProjectPermission_Info In ProjectPermits
                    CLS_ProjectPermit_BAL.DeleteUserInProject(Initials, ProjectPermit.ProjectKey)
                Next
            End If

            'Eliminamos la relación de permisos
            CLS_ProjectPermit_DAL.DeletePermissions(Initials)

            Return True
        Catch
            Return False
        End Try
    End Function

End Class
End Namespace
