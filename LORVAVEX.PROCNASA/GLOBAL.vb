''' <summary>
''' Estado global del proceso: configuración corporativa, configuración del proyecto actual y
''' usuario firmado. Al ser un Module sus miembros se promueven al namespace raíz de la librería.
''' </summary>
Public Module [GLOBAL]

#Region "   MEMBERS"
    ''' <summary>Conexiones del proyecto actual (passwords, configuración y sistema). Existe desde el arranque.</summary>
    Public CONFIG As New BusinessLayer.CLS_Config99

    ''' <summary>Configuración corporativa (base de datos central y serie de licencia).</summary>
    Public CONFIG_CORP As BusinessLayer.CLS_ConfigCorp

    ''' <summary>Usuario firmado.</summary>
    Public gUsuario As Classes.CLS_USUARIO

    ''' <summary>
    ''' Cuando es True, las consultas de usuarios, grupos y puestos terminadas en "_" van a la base
    ''' de datos central en lugar de la base de datos de passwords del proyecto.
    ''' </summary>
    Public LoadFromDbMinetra As Boolean = False
#End Region

End Module
