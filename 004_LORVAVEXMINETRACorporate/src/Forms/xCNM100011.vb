Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer

Namespace Forms
''' <summary>
''' Administración de proyectos: es la pantalla xCNC180010 con la licencia de esta instalación
''' (CONFIG_CORP.LicenseSerial) obtenida del servidor de licencias antes de cargar. Si el servidor no
''' entrega la licencia (o no la valida cuando ValidateLicense es True), LicenseInfo queda en Nothing y
''' xCNC180010 avisa que no se especificó la licencia.
''' </summary>
Public Class xCNM100011
    Inherits xCNC180010

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece si la licencia obtenida se valida con el servidor de licencias antes de usarla.
    ''' </summary>
    Public Property ValidateLicense As Boolean = True

#End Region

#Region "Métodos protegidos"

    ''' <summary>
    ''' Asigna el proxy, la licencia y el modo administrador antes de que xCNC180010 procese su Load.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        Me.AdminMode = PROCNASA.GLOBAL.gUsuario IsNot Nothing AndAlso PROCNASA.GLOBAL.gUsuario.IsSuperUser
        Me.LicenseInfo = Nothing
        Try
            Me.LicenseServiceProxy = New CLS_LicenseServiceProxy
            Dim license As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo = Me.LicenseServiceProxy.GetLicense(PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial.Trim())
            If Not Me.ValidateLicense OrElse Me.LicenseServiceProxy.ValidateLicense(license) Then
                Me.LicenseInfo = license
            End If
        Catch ex As Exception
            ' Sin licencia, xCNC180010 muestra su propio aviso al cargar.
            Console.WriteLine($"xCNM100011.OnLoad: {ex.Message}")
        End Try
        MyBase.OnLoad(e)
    End Sub

#End Region

End Class
End Namespace
