' Wraps a generated TorsaVex web service proxy so that each public method forwards its arguments
' unchanged to the matching Service call and returns its result as is. All calls share one proxy,
' and the constructor gives that proxy an authentication header built from the Username and
' Password fields. Any failure in a call is rethrown as a plain Exception whose message starts
' with the method's name.
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.MINETRA.Corporate.TorsaVexWebService

Namespace BusinessLayer
Public Class CLS_TorsaVexWebService_BAL
    ''' <summary>
    ''' This single proxy instance carries the AuthHeader set in New, so every method call on this
    ''' object is sent with the same credentials.
    ''' </summary>
    Private webService As Service = New Service()

    ''' <summary>
    ''' Field initializers run before the constructor body, so both fields already hold their
    ''' decrypted values when New reads them.
    ''' </summary>
    Public Username As String = CLS_Encryption.AES256_Decrypt("")
    Public Password As String = CLS_Encryption.AES256_Decrypt("")

    ''' <summary>
    ''' The decrypted values are encrypted again with a different helper, CLS_AES, before going into
    ''' the header. Because the header is built only here, assigning Username or Password after
    ''' construction does not change what is sent.
    ''' </summary>
    Public Sub New()
        webService.AuthHeaderValue = New AuthHeader() With {
            .Username = CLS_AES.Encrypt(Username),
            .Password = CLS_AES.Encrypt(Password)
        }
    End Sub

    Public Function HelloWorld() As String
        Try
            Return webService.HelloWorld()
        Catch ex As Exception
            ' For example, an underlying failure with the message "Timeout" reaches the caller as
            ' an Exception with the message "HelloWorld: Timeout". Only the message text is kept,
            ' not the original exception type.
            Throw New Exception(String.Format("HelloWorld: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The integer returned by each Save method comes straight from the service, and this class
    ''' gives it no meaning of its own.
    ''' </summary>
    Public Function SaveLicence(LicenseInfo As CLS_LicenseInfo) As Integer
        Try
            Return webService.SaveLicence(LicenseInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveLicence: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sends both the licence string and a numeric licence id together with the connection details,
    ''' while GetDbMinetraConnection looks the details up by licence string alone.
    ''' </summary>
    Public Function SaveDbMinetraConnection(License As String, LicenseId As Integer, ConnectionInfo As CLS_SQLConnectionInfo) As Integer
        Try
            Return webService.SaveDbMinetraConnection(License, LicenseId, ConnectionInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveDbMinetraConnection: {0}", ex.Message))
        End Try
    End Function

    Public Function GetDbMinetraConnection(License As String) As CLS_SQLConnectionInfo
        Try
            Return webService.GetDbMinetraConnection(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetDbMinetraConnection: {0}", ex.Message))
        End Try
    End Function

    Public Function SaveRootUser(License As String, SuperUserInfo As CLS_SuperUserInfo) As Integer
        Try
            Return webService.SaveRootUser(License, SuperUserInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveRootUser: {0}", ex.Message))
        End Try
    End Function

    Public Function GetRootUser(License As String) As CLS_SuperUserInfo
        Try
            Return webService.GetRootUser(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetRootUser: {0}", ex.Message))
        End Try
    End Function

    Public Function SaveProject(ProjectInfo As CLS_ProjectInfo) As Integer
        Try
            Return webService.SaveProject(ProjectInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveProject: {0}", ex.Message))
        End Try
    End Function

    Public Function GetProject(License As String, ProjectId As Integer) As CLS_ProjectInfo
        Try
            Return webService.GetProject(License, ProjectId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The service's array is returned without any filtering or checking. GetProducts follows the
    ''' same pattern.
    ''' </summary>
    Public Function GetProjects(License As String) As CLS_ProjectInfo()
        Try
            Return webService.GetProjects(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
        End Try
    End Function

    Public Function SaveProduct(License As String, ProjectId As Integer, SateliteInfo As CLS_ProductoSatelliteInfo) As Integer
        Try
            Return webService.SaveProduct(License, ProjectId, SateliteInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveProduct: {0}", ex.Message))
        End Try
    End Function

    Public Function GetProduct(License As String, ProjectId As Integer, ProductName As String) As CLS_ProductoSatelliteInfo
        Try
            Return webService.GetProduct(License, ProjectId, ProductName)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProduct: {0}", ex.Message))
        End Try
    End Function

    Public Function GetProducts(License As String, ProjectId As Integer) As CLS_ProductoSatelliteInfo()
        Try
            Return webService.GetProducts(License, ProjectId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProducts: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' A product is identified by licence, project id and product name, the same key GetProduct
    ''' uses. The integer result is passed through unchanged.
    ''' </summary>
    Public Function DeleteProduct(License As String, ProjectId As Integer, ProductName As String) As Integer
        Try
            Return webService.DeleteProduct(License, ProjectId, ProductName)
        Catch ex As Exception
            Throw New Exception(String.Format("DeleteProduct: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
