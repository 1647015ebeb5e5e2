Imports LORVAVEX.PROCNASA.Components

Namespace BusinessLayer
Public Class CLS_TorsaVexWebService_BAL

    Private service As TorsaVexWebService.Service
    Public Const Username As String = "YOUR_SERVICE_USERNAME"
    Public Const Password As String = "YOUR_SERVICE_PASSWORD"

#Region "CONSTRUCTOR"

    Public Sub New()
        Me.service = New TorsaVexWebService.Service
        Me.service.AuthHeaderValue = New TorsaVexWebService.AuthHeader() With {.Username = CLS_AES.Encrypt(Username), .Password = CLS_AES.Encrypt(Password)}
    End Sub

#End Region


    Public Function HelloWorld() As String

        Try
            Return service.HelloWorld()
        Catch ex As Exception
            Throw New Exception(String.Format("HelloWorld: {0}", ex.Message))
        End Try
    End Function


    Public Function SaveLicence(ByVal LicenseInfo As TorsaVexWebService.CLS_LicenseInfo) As Integer

        Try
            Return Service.SaveLicence(LicenseInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveLicence: {0}", ex.Message))
        End Try
    End Function
    Public Function SaveDbMinetraConnection(ByVal License As String,
                                            ByVal LicenseId As Integer,
                                            ByVal ConnectionInfo As TorsaVexWebService.CLS_SQLConnectionInfo) As Integer

        Try
            Return Service.SaveDbMinetraConnection(License, LicenseId, ConnectionInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveDbMinetraConnection: {0}", ex.Message))
        End Try
    End Function
    Public Function GetDbMinetraConnection(ByVal License As String) As TorsaVexWebService.CLS_SQLConnectionInfo

        Try
            Return Service.GetDbMinetraConnection(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetDbMinetraConnection: {0}", ex.Message))
        End Try
    End Function
    Public Function SaveRootUser(ByVal License As String,
                                 ByVal SuperUserInfo As TorsaVexWebService.CLS_SuperUserInfo) As Integer

        Try
            Return Service.SaveRootUser(License, SuperUserInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveRootUser: {0}", ex.Message))
        End Try
    End Function
    Public Function GetRootUser(ByVal License As String) As TorsaVexWebService.CLS_SuperUserInfo

        Try
            Return Service.GetRootUser(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetRootUser: {0}", ex.Message))
        End Try
    End Function

    Public Function SaveProject(ByVal ProjectInfo As TorsaVexWebService.CLS_ProjectInfo) As Integer

        Try
            Return Service.SaveProject(ProjectInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveProject: {0}", ex.Message))
        End Try
    End Function
    Public Function GetProject(ByVal License As String,
                               ByVal ProjectId As Integer) As TorsaVexWebService.CLS_ProjectInfo
        Try
            Return Service.GetProject(License, ProjectId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProject: {0}", ex.Message))
        End Try
    End Function
    Public Function GetProjects(ByVal License As String) As TorsaVexWebService.CLS_ProjectInfo()
        Try
            Return Service.GetProjects(License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
        End Try
    End Function
    Public Function SaveProduct(ByVal License As String,
                                ByVal ProjectId As Integer,
                                ByVal SateliteInfo As TorsaVexWebService.CLS_ProductoSatelliteInfo) As Integer
        Try
            Return Service.SaveProduct(License, ProjectId, SateliteInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveProduct: {0}", ex.Message))
        End Try
    End Function
    Public Function GetProduct(ByVal License As String,
                               ByVal ProjectId As Integer,
                               ByVal ProductName As String) As TorsaVexWebService.CLS_ProductoSatelliteInfo
        Try
            Return Service.GetProduct(License, ProjectId, ProductName)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProduct: {0}", ex.Message))
        End Try
    End Function
    Public Function GetProducts(ByVal License As String,
                                ByVal ProjectId As Integer) As TorsaVexWebService.CLS_ProductoSatelliteInfo()
        Try
            Return Service.GetProducts(License, ProjectId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProducts: {0}", ex.Message))
        End Try
    End Function
    Public Function DeleteProduct(ByVal License As String,
                                  ByVal ProjectId As Integer,
                                  ByVal ProductName As String) As Integer
        Try
            Return Service.DeleteProduct(License, ProjectId, ProductName)
        Catch ex As Exception
            Throw New Exception(String.Format("DeleteProduct: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
