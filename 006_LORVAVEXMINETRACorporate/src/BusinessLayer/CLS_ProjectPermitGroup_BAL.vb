Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace BusinessLayer
''' <summary>
''' Copies a group's users into the security database for one project, or removes them from it.
''' </summary>
Public Class CLS_ProjectPermitGroup_BAL
    Private Dal As CLS_ProjectPermitGroup_DAL
    Public Sub New()
        Dal = New CLS_ProjectPermitGroup_DAL()
    End Sub
    Public Function SavePermissions(GroupCode As String, Permisivos As Hashtable) As Boolean
        Return Dal.SavePermissions(GroupCode, Permisivos)
    End Function
    Public Function GetPermission(GroupCode As String, ByVal Permisivos As Hashtable) As Boolean
        Return Dal.GetPermission(GroupCode, Permisivos)
    End Function
    ''' <summary>
    ''' Replica la lista de usuarios por proyecto y los niveles de permisos.
    ''' </summary>
    ''' <param name="ListUsers">Lista de usuarios</param>
    ''' <param name="Project">Proyecto al que pertenecen</param>
    ''' <returns></returns>
    Public Function ReplicateUsersByGroup(ListUsers As List(Of CLS_USUARIO), Project As CLS_ProjectInfo) As Boolean
        Try
            With New CLS_ProjectPermit_BAL
                Dim chkBal As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
                ' Points the global CONFIG at this project's connection strings before any user is
                ' read or written. Every call in the loop depends on it, and it stays set for any
                ' other code that uses CONFIG.
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = chkBal.GetConnectionStringsObject(Project)
                ''
                If (Not ListUsers Is Nothing AndAlso ListUsers.Count > 0) Then
                    For Each user As CLS_USUARIO In ListUsers
                        Dim Permissions As List(Of CLS_ProjectPermission_Info) = .GetProjectPermissions(user.Iniciales)
                        If Not Permissions Is Nothing AndAlso Permissions.Count > 0 Then
                            Dim found As CLS_ProjectPermission_Info = Permissions.Find(Function(x) x.ProjectKey = Project.ProjectKey)
                            ' A user with no permission entry for this project key gets Nivel 99.
                            user.Nivel = If(Not found Is Nothing, found.Nivel, 99)
                        Else
                            user.Nivel = 99
                        End If
                        ' The False returned on failure is not checked, so the loop goes on and
                        ' the method still returns True.
                        CLS_ProjectPermit_BAL.ReplicateUser(user)
                    Next
                End If
                ''
                Return True
            End With
        Catch ex As Exception
            Throw New Exception($"ReplicateUsersByGroup: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Elimina permisos de la db pass para que no puedan ingresar al proyecto.
    ''' </summary>
    ''' <param name="ListUsers">Lista de usuarios.</param>
    ''' <param name="Group">Grupo al que pertenece.</param>
    ''' <param name="Project">Proyecto a borrar.</param>
    ''' <returns>True o false si lo elimino.</returns>
    Public Function DeleteUsersByGroup(ListUsers As List(Of CLS_USUARIO), Group As String, Project As CLS_ProjectInfo) As Boolean
        Try
            ' An empty or missing list returns True without touching CONFIG.
            If Not ListUsers Is Nothing AndAlso ListUsers.Count > 0 Then
                Dim chkBal As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = chkBal.GetConnectionStringsObject(Project)
                For Each user As CLS_USUARIO In ListUsers
                    ' A user is removed only when they hold no permission in this group for this
                    ' project key.
                    If Not UserHasPermition(user.Iniciales, Group, Project.ProjectKey) Then
                        CLS_ProjectPermit_BAL.DeleteUser(user)
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            Throw New Exception($"DeleteUsersByGroup: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Identifica si el usuario tiene permisos del proyecto.
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario.</param>
    ''' <param name="Group">Grupo perteneciente.</param>
    ''' <param name="ProjectKey">Clave del proyecto.</param>
    ''' <returns>True si el usuario tiene permisos.</returns>
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal Group As String, ByVal ProjectKey As String) As Boolean
        Return CLS_ProjectPermitGroup_DAL.UserHasPermition(Iniciales, Group, ProjectKey)
    End Function
End Class
End Namespace
