Imports System.IO
Imports System.Reflection
Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL
Imports LORVAVEX.MINETRA.CoreFoundation.Common.Utility

Namespace Global.LORVAVEX.MINETRA.Chk_Net.BusinessLayer
    ''' <summary>
    ''' Predefined programs (extension assemblies) of the current project: the assemblies in the
    ''' "Instalados" folder beside the program must be registered in the project's eBook database
    ''' (table DBPROGRAMASPREDEFINIDOS).
    ''' </summary>
    Public Class CLS_AppExtAssemblyInfo

#Region "Constantes"

        ''' <summary>Folder, beside the program, that holds the installed extension assemblies.</summary>
        Public Const INSTALLED_FOLDER_NAME As String = "Instalados"

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Registers (or updates the version of) every assembly of the Instalados folder in the
        ''' current project's eBook database (GLOBAL.CONFIG), writing one progress message per
        ''' assembly. Nothing to do when the folder does not exist.
        ''' </summary>
        ''' <param name="ProgressTable">Tabla de progreso donde se escriben los mensajes.</param>
        ''' <returns>True al terminar.</returns>
        Public Shared Function VerifyInstalledAssemblies(ByVal ProgressTable As GeneralTables.ProgressTableDataTable) As Boolean
            Try
                Dim Folder As String = Path.Combine(Application.StartupPath, INSTALLED_FOLDER_NAME)
                If Not Directory.Exists(Folder) Then Return True

                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString

                For Each FileName As String In Directory.GetFiles(Folder, "*.dll")
                    Dim Name As AssemblyName
                    Try
                        Name = AssemblyName.GetAssemblyName(FileName)
                    Catch ex As BadImageFormatException
                        ' Not a .NET assembly: it is not a predefined program.
                        Continue For
                    End Try

                    CLS_ProgressMessage.Send(ProgressTable, $"Verificando el programa predefinido {Name.Name}...")

                    Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                        "UPDATE [DBPROGRAMASPREDEFINIDOS] SET [VERSION] = @Version, [FHA_CAMBIO] = GETDATE() WHERE [ASSEMBLYNAME] = @AssemblyName",
                        ConnectionString,
                        CLS_SqlCommandHelper.Param("@Version", Name.Version.ToString()),
                        CLS_SqlCommandHelper.Param("@AssemblyName", Name.Name))

                    If Affected <= 0 Then
                        CLS_SqlCommandHelper.ExecuteNonQuery(
                            "INSERT INTO [DBPROGRAMASPREDEFINIDOS] ([ASSEMBLYNAME], [VERSION], [FHA_ALTA]) VALUES (@AssemblyName, @Version, GETDATE())",
                            ConnectionString,
                            CLS_SqlCommandHelper.Param("@AssemblyName", Name.Name),
                            CLS_SqlCommandHelper.Param("@Version", Name.Version.ToString()))
                    End If
                Next

                Return True
            Catch ex As Exception
                Throw New Exception($"VerifyInstalledAssemblies: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
