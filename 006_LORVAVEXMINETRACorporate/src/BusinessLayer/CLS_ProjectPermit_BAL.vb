' Business class for project permissions: each instance method forwards straight to one
' CLS_ProjectPermit_DAL created in the constructor and lets its exceptions pass through unchanged.
' The shared ReplicateUser and DeleteUser methods instead work through the entity classes' own
' lookups and inserts against the store their DbPass methods reach. They catch every exception and
' report it only as False.
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer

Namespace BusinessLayer
Public Class CLS_ProjectPermit_BAL

    Private m_ProjectPermitDAL As CLS_ProjectPermit_DAL

    ''' <summary>
    ''' Reads and writes the DAL's property, so setting it before calling the instance methods
    ''' changes the connection every one of them uses.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return m_ProjectPermitDAL.ConnectionString
        End Get
        Set(value As String)
            m_ProjectPermitDAL.ConnectionString = value
        End Set
    End Property

    Public Sub New()
        m_ProjectPermitDAL = New CLS_ProjectPermit_DAL()
    End Sub
    Public Function SaveProjectPermitionsDbMinetra(Iniciales As String, Permission As List(Of (String, Boolean, Integer, Boolean))) As Boolean
        ' Turns the DAL's integer result into a flag: any nonzero value gives True and zero gives
        ' False.
        Return m_ProjectPermitDAL.SaveProjectPermitionsDbMinetra(Iniciales, Permission) <> 0
    End Function
    Public Function GetProjectPermitions(Iniciales As String) As List(Of (String, Boolean, Integer, Boolean))
        Return m_ProjectPermitDAL.GetProjectPermitionsDbMinetra(Iniciales)
    End Function
    Public Function GetAllProjectPermitionsTable() As DataTable
        Return m_ProjectPermitDAL.GetAllProjectPermitionsTable()
    End Function
    Public Function SaveProjectPermissions(Iniciales As String, Permissions As List(Of CLS_ProjectPermission_Info)) As Integer
        Return m_ProjectPermitDAL.SaveProjectPermissions(Iniciales, Permissions)
    End Function


    ''' <summary>
    ''' Obtiene los permisos.
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario.</param>
    ''' <returns>Lista de permisos por proyecto.</returns>
    Public Function GetProjectPermissions(Iniciales As String) As List(Of CLS_ProjectPermission_Info)
        Return m_ProjectPermitDAL.GetProjectPermissions(Iniciales)
    End Function
    ''' <summary>
    ''' Obtiene un objeto de tipo CLS_ProjectPermission_Info apartir del RowPermission.
    ''' </summary>
    ''' <param name="RowPermission">Tupla, fila que contiene los datos.</param>
    ''' <returns>Cls_ProjectPermission_Info</returns>
    Public Function GetProjectPermission(RowPermission As DataRow) As CLS_ProjectPermission_Info
        Return m_ProjectPermitDAL.GetProjectPermission(RowPermission)
    End Function
    ''' <summary>
    ''' Obtiene una Tabla que contiene los determinantes de los permisos.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function GetResolutiveProjectPermissions() As DataTable
        Return m_ProjectPermitDAL.GetResolutiveProjectPermissions()
    End Function
    ''' <summary>
    ''' Replica al usuario a la DbPass.
    ''' </summary>
    ''' <param name="User">Usuario a replicar</param>
    ''' <returns>true o false si lo guardo</returns>
    Public Shared Function ReplicateUser(User As CLS_USUARIO) As Boolean
        Try
            ' All five lookups run before any insert. puesto and group, from the non-DbPass
            ' lookups, are used only when the matching DbPass lookup finds nothing.
            Dim puesto As CLS_PUESTO = CLS_PUESTO.GetPuestoByClave_(User.ClavePuesto)
            Dim group As CLS_GROUP = CLS_GROUP.GetGroupByCode_(User.GroupCode)
            Dim userInDbPass As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByInicialesDbPass(User.Iniciales)
            Dim puestoFound As CLS_PUESTO = CLS_PUESTO.GetPuestoByClaveDbPass(User.ClavePuesto)
            Dim groupFound As CLS_GROUP = CLS_GROUP.GetGroupByCodeDbPass(User.GroupCode)
            ' A missing position is inserted from the locally loaded record and takes the ID that
            ' Insert returns. If that record is Nothing too, the resulting exception ends in
            ' False.
            If (puestoFound Is Nothing) Then
                puesto.ID = puesto.Insert()
            Else
                puesto = puestoFound
            End If
            If (groupFound Is Nothing) Then
                group.ID = group.Insert()
            Else
                group = groupFound
            End If
            ' User is changed in place, so the caller keeps the new Puesto, GroupCode and GroupId
            ' even when the later insert or update fails.
            User.Puesto = puesto.ID
            User.GroupCode = group.Clave
            User.GroupId = group.ID
            ' Insert or update is chosen only by whether a user with the same Iniciales already
            ' exists in the DbPass store.
            If (userInDbPass Is Nothing) Then
                User.InsertUser()
            Else
                User.UpdateUser()
            End If
            Return True
        Catch ex As Exception
            ' Any failure returns False with no message, and a position or group inserted above is
            ' not removed.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Elimina al usuario de la dbPass.
    ''' </summary>
    ''' <param name="User">Usuario a borrar</param>
    ''' <returns> True o False Si lo borro.</returns>
    Public Shared Function DeleteUser(User As CLS_USUARIO) As Boolean
        Try
            Dim userInDbPass As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByInicialesDbPass(User.Iniciales)
            ' Deletes the record loaded from the store rather than the object passed in. A user
            ' who is not found still gives True.
            If Not (userInDbPass Is Nothing) Then
                userInDbPass.DeleteUser()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal ProjectKey As String) As Integer
        Return CLS_ProjectPermit_DAL.UserHasPermition(Iniciales, ProjectKey)
    End Function
End Class
End Namespace
