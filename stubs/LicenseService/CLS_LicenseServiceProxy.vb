' Stand-in for the client of the maker's licence service (not available); it refuses every request.
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace CHK_NET.BusinessLayer
    ''' <summary>
    ''' Client of the licence service. The service cannot be reached from this build, so every
    ''' request is refused: no licence is valid, no project list, quota, hosted connection or
    ''' registration is served. Nothing (key, setting, date) changes that. The return values are
    ''' the refusal values that the callers already handle: False, Nothing, or an exception that
    ''' ends in their own error handling.
    ''' </summary>
    Public Class CLS_LicenseServiceProxy

#Region "Constantes"

        Private Const REFUSED_MESSAGE As String = "El servicio de licencias rechazó la solicitud."

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Whether the licence service answers. It does not.
        ''' </summary>
        Public Function LicenseServiceActive() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Licence of a serial key. The service gives none.
        ''' </summary>
        Public Function GetLicense(ByVal SerialKey As String) As CLS_LicenseInfo
            Return Nothing
        End Function

        ''' <summary>
        ''' Whether the licence is valid. No licence is.
        ''' </summary>
        Public Function ValidateLicense(ByVal License As CLS_LicenseInfo) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Projects registered under a serial key. The service lists none: Nothing, which the
        ''' callers report as an error.
        ''' </summary>
        Public Function GetProjects(ByVal SerialKey As String) As List(Of CLS_ProjectInfo)
            Return Nothing
        End Function

        ''' <summary>
        ''' Project quota check. No new project is allowed.
        ''' </summary>
        Public Function CanCreateNewProject(ByVal SerialKey As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Registration of a project. Refused.
        ''' </summary>
        Public Function CreateProject(ByVal Project As CLS_ProjectInfo) As Integer
            Throw New Exception($"CreateProject: {REFUSED_MESSAGE}")
        End Function

        ''' <summary>
        ''' Removal of a project. Refused (False: the caller leaves the list as it is).
        ''' </summary>
        Public Function DeleteProject(ByVal Project As CLS_ProjectInfo) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Connection data of the hosted database server. None is served.
        ''' </summary>
        Public Function GetMinetraConnectionInfo() As CLS_DatabaseConnectionInfo
            Return Nothing
        End Function

        ''' <summary>
        ''' Registration of a satellite program for a project. Refused.
        ''' </summary>
        Public Function RegisterSatellite(ByVal ProjectId As Integer, ByVal ProgramCode As String) As Integer
            Throw New Exception($"RegisterSatellite: {REFUSED_MESSAGE}")
        End Function

        ''' <summary>
        ''' Registration of a satellite program's serial key. Refused.
        ''' </summary>
        Public Function RegisterSatelliteSerialKey(ByVal ProjectId As Integer, ByVal ProgramCode As String, ByVal SerialKey As String) As Integer
            Throw New Exception($"RegisterSatelliteSerialKey: {REFUSED_MESSAGE}")
        End Function

#End Region

    End Class
End Namespace
