' Manages project records and each project's Minetra database, working through a CLS_Proyecto_DAL
' instance that the constructor creates. The database is created from the embedded
' MinetraCreateDatabaseScript and dropped again if creation fails. Save first looks the project up
' by its key to choose between insert and update. SaveProjectsWS sends a copy to the web service
' with every connection setting encrypted by CLS_AES. Some methods rethrow failures with their own
' name as a prefix, while others show a message box and return Nothing or 0.
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects

Namespace BusinessLayer
Public Class CLS_Proyecto_BAL
    ''' <summary>
    ''' Set in the constructor; instance methods depend on it, so they need an object created with
    ''' New.
    ''' </summary>
    Dim m_ProjectDAL As CLS_Proyecto_DAL
    Public Const SerializeFile As String = "Projects.sys"

    Sub New()
        m_ProjectDAL = New CLS_Proyecto_DAL
    End Sub

    ''' <summary>
    ''' Reads the settings from a CLS_ProjectInfo and always uses SQL login credentials. Unlike the
    ''' four-argument overload, it returns the data layer's result instead of a fixed True.
    ''' </summary>
    Public Function CreateDbMinetraDatabase(ByVal ProjectInfo As CLS_ProjectInfo) As Boolean
        Try
            With ProjectInfo
                Return m_ProjectDAL.CreateProjectDatabase(.MinetraServer, .MinetraDatabase, .MinetraUser, .MinetraPassword, MinetraCreateDatabaseScript)
            End With
        Catch ex As Exception
            With ProjectInfo
                ' On failure the partly created database is dropped so a later attempt starts from
                ' nothing. The error is then written to the console and rethrown with this
                ' method's label.
                DataAccess.SqlHelper.DropDatabase(.MinetraServer, .MinetraUser, .MinetraPassword, .MinetraDatabase) 'Error al crear la base de datos, la eliminamos.
            End With
            Dim Message As String = String.Format("CLS_ProjectConfiguration.CreateDbMinetraDatabase: {0}", ex.Message)
            Console.WriteLine(Message)
            Throw New Exception(Message)
        End Try
    End Function

    ''' <summary>
    ''' Se crea la base de datos minetra una vez en el servidor
    ''' </summary>
    Public Function CreateDbMinetraDatabase(ByVal Server As String, ByVal Database As String, ByVal UserName As String, ByVal Password As String) As Boolean
        Try
            If UserName <> "" Then
                m_ProjectDAL.CreateProjectDatabase(Server, Database, UserName, Password, MinetraCreateDatabaseScript)
            Else
                m_ProjectDAL.CreateProjectDatabaseWithWindowsAuth(Server, Database, MinetraCreateDatabaseScript)
            End If
            Return True
        Catch ex As Exception
            ' The cleanup drop receives the same arguments, so when Windows authentication was
            ' used it is called with an empty user name.
            DataAccess.SqlHelper.DropDatabase(Server, UserName, Password, Database) 'Error al crear la base de datos, la eliminamos.
            Dim Message As String = String.Format("CreateDbMinetraDatabase: {0}", ex.Message)
            Throw New Exception(Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the web-service copy of the project. ProjectName comes from ConfigurationName, and
    ''' the twelve server, user, password and database fields are encrypted with CLS_AES. All other
    ''' fields are copied unchanged.
    ''' </summary>
    Public Function SaveProjectsWS(ProjectInfo As CLS_ProjectInfo) As Integer
        Dim Result As Integer

        Try
            Dim Provider As New CLS_TorsaVexWebService_BAL()
            Dim Project As New TorsaVexWebService.CLS_ProjectInfo()

            With Project
                .Id = ProjectInfo.Id
                .ProjectName = ProjectInfo.ConfigurationName
                .ProjectKey = ProjectInfo.ProjectKey
                .EbookServer = Components.CLS_AES.Encrypt(ProjectInfo.EbookServer)
                .EbookUser = Components.CLS_AES.Encrypt(ProjectInfo.EbookUser)
                .EbookPassword = Components.CLS_AES.Encrypt(ProjectInfo.EbookPassword)
                .EbookDataBase = Components.CLS_AES.Encrypt(ProjectInfo.EbookDatabase)
                .EstuderServer = Components.CLS_AES.Encrypt(ProjectInfo.EstuderServer)
                .EstuderUser = Components.CLS_AES.Encrypt(ProjectInfo.EstuderUser)
                .EstuderPassword = Components.CLS_AES.Encrypt(ProjectInfo.EstuderPassword)
                .EstuderDataBase = Components.CLS_AES.Encrypt(ProjectInfo.EstuderDatabase)
                .PasswordServer = Components.CLS_AES.Encrypt(ProjectInfo.PasswordServer)
                .PasswordUser = Components.CLS_AES.Encrypt(ProjectInfo.PasswordUser)
                .PasswordPassword = Components.CLS_AES.Encrypt(ProjectInfo.PasswordPassword)
                .PasswordDataBase = Components.CLS_AES.Encrypt(ProjectInfo.PasswordDatabase)
                .LicenseObjectId = ProjectInfo.LicenseObjectId
                .LicenseSerial = ProjectInfo.LicenseSerial
                .CreationDate = ProjectInfo.CreationDate
                .Consecutivo = ProjectInfo.Consecutivo
                .Exe_Version = ProjectInfo.Exe_Version
            End With

            Result = Provider.SaveProject(Project)
        Catch ex As Exception
            ' Errors are shown to the user instead of thrown, so callers see only a result of 0.
            MessageBox.Show(String.Format("Error 102:{0}", ex.Message))
            Result = 0
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Works as an upsert keyed on ProjectKey. GetProjectByClave returns Nothing for an unknown
    ''' key, which leads to Insert; otherwise Update runs with the same License. Any error is
    ''' rethrown with the prefix "Save: ".
    ''' </summary>
    Public Function Save(ProjectInfo As CLS_ProjectInfo, License As String) As Integer
        Dim Result As Integer

        Try
            Result = 0

            Dim Project As CLS_ProjectInfo = Me.GetProjectByClave(ProjectInfo.ProjectKey)
            If Project Is Nothing Then
                Result = m_ProjectDAL.Insert(License, ProjectInfo)
            Else
                Result = m_ProjectDAL.Update(License, ProjectInfo)
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("Save: {0}", ex.Message))
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' After showing a message box it returns Nothing, so callers must check for Nothing before
    ''' using the result.
    ''' </summary>
    Public Function GetEntityObject(row As DataRow) As CLS_ProjectInfo
        Dim Result As CLS_ProjectInfo
        Try
            Result = m_ProjectDAL.GetEntityObject(row)
        Catch ex As Exception
            MessageBox.Show(String.Format("Error 102:{0}", ex.Message))
            Result = Nothing
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' On error it shows a box and returns Nothing, not an empty list.
    ''' </summary>
    Public Function GetProjects(ByVal Seriakey As String) As List(Of CLS_ProjectInfo)
        Dim Result As List(Of CLS_ProjectInfo)
        Try
            Result = m_ProjectDAL.GetProjects(Seriakey)
        Catch ex As Exception
            MessageBox.Show(String.Format("Error 102:{0}", ex.Message))
            Result = Nothing
        End Try

        Return Result
    End Function

    Public Function UpdateVersion(ProjectId As Integer, Version As String) As Integer
        Dim Result As Integer

        Try
            Result = m_ProjectDAL.UpdateVersion(ProjectId, Version)
        Catch ex As Exception
            MessageBox.Show(String.Format("Error 102:{0}", ex.Message))
            Result = 0
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' No return type is declared, so callers get an Object. Only the message of the original
    ''' exception is kept in the rethrow.
    ''' </summary>
    Public Function GetProjectsTable(SerialKey As String)
        Try
            Return m_ProjectDAL.GetProjectsTable(SerialKey)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Success means the verification script ran without an exception. Any failure is rethrown as
    ''' "VerifyDbMinetra: ...", so False is never returned.
    ''' </summary>
    Public Function VerifyDbMinetra(ByVal DbMinetraConnectionString As String) As Boolean
        Try
            m_ProjectDAL.MinetraVerificationScript(DbMinetraConnectionString)
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("VerifyDbMinetra: {0}", ex.Message))
        End Try
    End Function

    Public Shared Sub CheckDataBase(ByVal IsNew As Boolean, ByVal Server As String, ByVal User As String, _
                                    ByVal Password As String, ByVal DataBase As String)

        CLS_Proyecto_DAL.CheckDataBase(IsNew, Server, User, Password, DataBase)
    End Sub
    Public Shared Function VerifyConnection(ByVal Server As String, ByVal User As String, _
                                            ByVal Password As String, ByVal Database As String) As Integer

        ' The comparison produces a Boolean, and CInt(True) is -1 in VB. The method therefore
        ' returns -1 when the connection works and 0 when it does not.
        Return CInt(CLS_Proyecto_DAL.VerifyConnection(Server, User, Password, Database) = True)
    End Function

    ''' <summary>
    ''' Save depends on this lookup returning Nothing when the key is not registered.
    ''' </summary>
    Public Function GetProjectByClave(ByVal Clave As String) As CLS_ProjectInfo
        Return CLS_Proyecto_DAL.GetProjectByClave(Clave)
    End Function
End Class
End Namespace
