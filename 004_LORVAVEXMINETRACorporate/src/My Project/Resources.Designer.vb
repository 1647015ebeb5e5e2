Imports System

Namespace My.Resources

    '''<summary>
    '''  Clase de recurso fuertemente tipado para buscar cadenas e imágenes (Resources.resx).
    '''  Las imágenes que el código nombra no están en las partes: sin ellas, la propiedad devuelve Nothing.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LORVAVEX.MINETRA.Corporate.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property SystemName() As String
            Get
                Return ResourceManager.GetString("SystemName", resourceCulture)
            End Get
        End Property

        '''<summary>Script de creación de las tablas de la base de datos maestra (dbMINETRA.sql).</summary>
        Friend ReadOnly Property dbMINETRA() As String
            Get
                Return ResourceManager.GetString("dbMINETRA", resourceCulture)
            End Get
        End Property

        '''<summary>Script de verificación de las tablas de la base de datos maestra (SCRIPTGENERAL_dbMINETRA.sql).</summary>
        Friend ReadOnly Property SCRIPTGENERAL_dbMINETRA() As String
            Get
                Return ResourceManager.GetString("SCRIPTGENERAL_dbMINETRA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LogoMinetra() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoMinetra", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoMinetra2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoMinetra2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Minetra2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Minetra2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accept_16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accept_16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property error_16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("error_16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info_16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wait_16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wait_16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reload_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("reload_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
