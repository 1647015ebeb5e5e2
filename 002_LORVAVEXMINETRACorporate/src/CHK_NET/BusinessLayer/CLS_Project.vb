Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess.EntityObjects

Namespace CHK_NET.BusinessLayer
    ''' <summary>
    ''' This class wraps the CoreFoundation project operations and adds progress reporting. One
    ''' instance holds one ProgressRow and one resume counter, so concurrent operations should use
    ''' separate instances.
    ''' </summary>
    Public Class CLS_Project
#Region "Atributos de sistema"

        Private m_ProgressTable As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableDataTable
        Private m_ProgressRow As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableRow
        Private m_ImportLibraryProgressTable As GeneralTables.StepProgressTableDataTable
        ''' <summary>
        ''' This is the resume position for VerifyProjectDatabases. It is 0 on a new instance, which
        ''' still runs every block.
        ''' </summary>
        Private m_Step As Integer

#End Region

#Region "Propiedades"

        Public Property ProgressTable() As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableDataTable
            Get
                Return Me.m_ProgressTable

            End Get
            Set(ByVal Value As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableDataTable)
                Me.m_ProgressTable = Value

            End Set
        End Property

        Public Property ProgressRow() As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableRow
            Get
                Return Me.m_ProgressRow

            End Get
            Set(ByVal Value As LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableRow)
                Me.m_ProgressRow = Value

            End Set
        End Property

        Public Property ImportLibraryProgressTable() As GeneralTables.StepProgressTableDataTable
            Get
                Return Me.m_ImportLibraryProgressTable

            End Get
            Set(ByVal Value As GeneralTables.StepProgressTableDataTable)
                Me.m_ImportLibraryProgressTable = Value

            End Set
        End Property

        ''' <summary>
        ''' Callers may set this to start verification at a later block. Any value of 12 or more is
        ''' reset to 1.
        ''' </summary>
        Public Property [Step]() As Integer
            Get
                Return Me.m_Step

            End Get
            Set(ByVal Value As Integer)
                Me.m_Step = Value

            End Set
        End Property

#End Region

#Region "Contructor"

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' On a new instance the field is always Nothing, so a fresh table is created. Every
            ' method reports through the single row added here.
            If Me.ProgressTable Is Nothing Then Me.ProgressTable = New LORVAVEX.PROCNASA.Data.GeneralTables.ProgressTableDataTable
            Me.ProgressRow = Me.ProgressTable.NewProgressTableRow
            ' Eleven is the starting maximum. CreateProject and CopyProject replace it with their
            ' own step counts, and VerifyProjectDatabases keeps it.
            Me.ProgressRow.Maximum = 11
            Me.ProgressRow.Minimum = 0
            Me.ProgressRow.Value = 0
            Me.ProgressRow.Message = ""
            Me.ProgressTable.Rows.Add(Me.ProgressRow)

            ' This fills the three database-creation rows that ImportLibrary later updates by step
            ' number.
            Me.FillImportLibraryTable()

        End Sub

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Verifica la estructura de las bases de datos a partir de la configuración pasada como parámetro.
        ''' </summary>
        ''' <param name="Project">Configuración de proyecto.</param>
        ''' <returns>True si no se encontraron errores durante la operación.</returns>
        Public Function VerifyProjectDatabases(ByVal Project As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As Boolean
            Me.SendStepMessage("Paso 1: Primero verificamos que la configuración del proyecto esté llena...")

            'Se verifica que el proyecto si tenga un valor
            If Project Is Nothing OrElse Project.Id <= 0 Then Throw New Exception("No ha especificado una configuración válida de proyecto.")

            'El paso 2 consiste en obtener el ConnectionString
            Me.SendStepMessage("Paso 2: Obtenemos el objeto tipo config99 que contiene los strings de conexión...")
            ' DoEvents pumps pending window messages so the progress screen can repaint between
            ' blocking steps. Other queued events, such as clicks, are processed here as well.
            Application.DoEvents()

            Dim objProject As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
            ' objProject is the CoreFoundation class of the same name, not this class. It builds
            ' the config99 object from the project fields.
            Dim ConObj As PROCNASA.BusinessLayer.CLS_Config99 = objProject.GetConnectionStringsObject(Project)

            ' The overload below repeats the step 1 and 2 messages with numbering while Step is
            ' still 2 or less.
            Return VerifyProjectDatabases(ConObj)

        End Function

        ''' <summary>
        ''' Verifica la estructura de las bases de datos a partir de un objeto de conexión de configuración.
        ''' </summary>
        ''' <param name="ConnectionObject">Objeto de configuración de conexión.</param>
        ''' <returns>True si no hubo problemas durante la ejecución del método.</returns>
        Public Function VerifyProjectDatabases(ByVal ConnectionObject As LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99) As Boolean
            ' StepsCount only feeds the "Paso n/13" messages. It must match the 13 blocks below.
            Dim StepsCount As Integer = 13

            ' Step is the resume point. A block runs only while Step is at or below its own
            ' number, so a call after a failure skips the blocks that already finished. A value of
            ' 12 or more restarts from block 1. After a full run Step ends at 14, so the next call
            ' starts over. A failure in block 12 or 13 leaves Step at 12 or 13, so that retry also
            ' starts over instead of resuming.
            If Me.Step >= 12 Then Me.Step = 1
            Dim Count As Integer = 1

            'Se verifica que el proyecto si tenga un valor
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Primero verificamos que la configuración del proyecto esté llena...", Count, StepsCount))
                Me.PerformStep()
            End If

            Count += 1

            Dim Proc As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project

            'El paso 2 consiste en obtener el ConnectionString
            If Me.Step <= Count Then
                ' The config99 object arrives as the parameter, so this block only reports
                ' progress and advances Step to keep the numbering aligned.
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Obtenemos el objeto tipo config99 que contiene los strings de conexión...", Count, StepsCount))
                Application.DoEvents()

                Me.PerformStep()

            End If

            Count += 1

            'El paso 3 valida que se pueda conectar a las bases de datos.
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos que tengamos acceso a las bases de datos...", Count, StepsCount))
                ' A failed connection throws before the configuration is stored in block 4.
                ' GLOBAL.CONFIG therefore changes only for databases that could be reached.
                If Not ConnectionObject.VerifyConnectionToDatabases() Then Throw New Exception("No fue posible conectar con las bases de datos de este proyecto.")
                Me.PerformStep()

            End If

            Count += 1

            'El paso 4 consiste en guardar la configuración en el archivo \system\lorvavex.sys.
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Guardamos la configuración en el archivo lorvavex.sys...", Count, StepsCount))
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = ConnectionObject
                Me.PerformStep()

            End If

            Count += 1

            'El paso 4.5 consiste en generar el respaldo de la base de datos.
            If Me.Step <= Count Then
                ' Reading the client configuration or taking the backup may fail without stopping
                ' verification. Any exception is dropped, and PerformStep below still runs.
                Try
                    Me.SendStepMessage(String.Format("Paso {0}/{1}: Generar el respaldo de la base de datos actual...", Count, StepsCount))
                    Application.DoEvents()
                    Dim EstuderConfig As New CoreFoundation.Estuder.BusinessLayer.CLS_ClientConfiguration
                    Dim EstuderConfigInfo As CoreFoundation.Estuder.EntityObjects.CLS_EstuderConfigurationInfo = EstuderConfig.GetConfig()
                    If Not EstuderConfigInfo Is Nothing AndAlso EstuderConfigInfo.BackupNotification Then
                        ' This reads GLOBAL.CONFIG, which block 4 just set, so the backup must
                        ' stay after the configuration step. When a call resumes past block 4,
                        ' GLOBAL.CONFIG holds whatever was assigned before.
                        Proc.BackupProject(LORVAVEX.PROCNASA.GLOBAL.CONFIG)
                    End If
                Catch ex As Exception
                    'No hace nada
                End Try
                Me.PerformStep()

            End If

            Count += 1

            'Paso 5. Verifica tablas
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Primero se verifica la estructura de la base de datos ebook...", Count, StepsCount))
                Proc.VerifyEbookDatabaseSchema(ConnectionObject)
                Me.PerformStep()

            End If

            Count += 1

            'Paso 6. Verifica Epo_Code y archiveDates (Estuder)
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos la estructura de la base de datos del estuder...", Count, StepsCount))
                Proc.VerifyEstuderDatabaseSchema(ConnectionObject)
                Me.PerformStep()

            End If

            Count += 1

            'Paso #X. Verifica permisivos del ciclo de firmas...
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos los permisivos del ciclo de firmas...", Count, StepsCount))
                Dim objCicloDeFirmasBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_CicloDeFirmasBAL

                objCicloDeFirmasBAL.VerificaPermisivoCicloFirmas()
                Me.PerformStep()

            End If

            Count += 1

            'Paso 7. Verifica Restr_Control47 (Passwords)
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos la estructura de la base de datos de Passwords...", Count, StepsCount))
                Proc.VerifyPasswordsDatabaseSchema(ConnectionObject)
                Me.PerformStep()

            End If

            Count += 1

            'Paso 8 Validar Book Verification
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos la estructura de los books internos...                ", Count, StepsCount))
                ' The global user is set before ExecuteBookVerification, which runs afterward in
                ' this block.
                LORVAVEX.PROCNASA.GLOBAL.gUsuario = PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByLogin_("LORVAVEX")
                Dim Struct As New CoreFoundation.eBook.BusinessLayer.CLS_InternalBook_StructVerification
                ' The nested verification writes into the same progress table, so its messages
                ' appear on the same screen.
                Struct.ProgressTable = Me.m_ProgressTable
                Struct.ExecuteBookVerification()

                Dim objCicloDocDevueltoBAL As CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_CicloDocDevueltoBAL = New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_CicloDocDevueltoBAL()
                objCicloDocDevueltoBAL.VerifyDefaultTrigger()
                objCicloDocDevueltoBAL.DeleteFieldsIfExists()

                Me.PerformStep()

            End If

            Count += 1

            'Paso 9 Rutinas finales
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Ejecución final del chavo...", Count, StepsCount))
                Proc.FinaleBookVerificationStruct(ConnectionObject.SystemConnectionString)
                Me.PerformStep()

            End If

            Count += 1

            'Paso 10: Proc Instaladas. Toma los assemblies en la carpeta de Instalados y se fija que esten en el jaraxOrdenID (programas Predefinidos)
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Verificamos la estructura de los programas predefinidos instalados en el proyecto...", Count, StepsCount))
                LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_AppExtAssemblyInfo.VerifyInstalledAssemblies(Me.m_ProgressTable)
                Me.PerformStep()

            End If

            Count += 1

            'Paso 10: Guarda la versión de minetra en la Base de datos local.
            If Me.Step <= Count Then
                Me.SendStepMessage(String.Format("Paso {0}/{1}: Guardamos la version del programa en la base de datos local...", Count, StepsCount))
                Dim objProductInfoBAL As New CoreFoundation.Estuder.BusinessLayer.CLS_ProductInfo()
                objProductInfoBAL.Save()
                Dim objProjectBAL As New Corporate.BusinessLayer.CLS_Proyecto_BAL()
                ' CInt throws if ProjectCode is empty or not numeric. The version literal is the
                ' same one CreateProject writes to ProductInfo, so change both together.
                objProjectBAL.UpdateVersion(CInt(ConnectionObject.ProjectCode), "5.1.0.19")
                Me.PerformStep()

            End If

            Count += 1

            Return True

        End Function

        ''' <summary>
        '''     Metodo que llena la tabla asignada al evento de la clase para la
        '''     importación de la libreria.
        ''' 	</summary>
        Private Sub FillImportLibraryTable()

            Try

                If Me.ImportLibraryProgressTable Is Nothing Then Me.ImportLibraryProgressTable = New GeneralTables.StepProgressTableDataTable
                Dim tblRow As GeneralTables.StepProgressTableRow = Me.ImportLibraryProgressTable.NewStepProgressTableRow

                ' Step numbers 1 to 3 are the keys ImportLibrary passes to UpdateStepStatus.
                ' Changing one here means changing the matching call there.
                tblRow._Step = 1
                tblRow.StepDescription = "Creación de la base de datos de passwords."
                Me.ImportLibraryProgressTable.Rows.Add(tblRow)

                tblRow = Me.ImportLibraryProgressTable.NewStepProgressTableRow
                tblRow._Step = 2
                tblRow.StepDescription = "Creación de la base de datos de estuder."
                Me.ImportLibraryProgressTable.Rows.Add(tblRow)

                tblRow = Me.ImportLibraryProgressTable.NewStepProgressTableRow
                tblRow._Step = 3
                tblRow.StepDescription = "Creación de la base de datos de ebook."
                Me.ImportLibraryProgressTable.Rows.Add(tblRow)

            Catch ex As Exception
                ' Only the message is carried into the new exception, prefixed with the method
                ' name. The original exception type and stack trace are not kept.
                Dim ErrMsg As String = String.Format("CLS_Project.FillImportLibraryTable: {0}", ex.Message)
                Console.WriteLine(ErrMsg)
                Throw New Exception(ErrMsg)

            End Try
        End Sub

        ''' <summary>
        '''     Importa la base de datos base para un nuevo proyecto.
        ''' 	</summary>
        ''' 	<param name="nProject">
        ''' 	Objeto de configuración de proyecto a validar e importar.
        ''' 	</param>
        ''' 	<param name="WindowsAuthPassword">
        ''' 	Soló para saber si usará la coneión con credenciales de windows o SQL para la creación de la BDD de Passwords
        ''' 	</param>
        ''' 	<param name="WindowsAuthEstuder">
        ''' 	Soló para saber si usará la coneión con credenciales de windows o SQL para la creación de la BDD de Estuder
        ''' 	</param>
        ''' 	<param name="WindowsAuthEbook">
        ''' 	Soló para saber si usará la coneión con credenciales de windows o SQL para la creación de la BDD de Ebook
        ''' 	</param>
        ''' 	<returns>
        ''' 		Retorna un valor Boolean indicando si la operacion se ejecuto correctamente
        ''' 	</returns>
        Public Function ImportLibrary(ByVal nProject As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo, ByVal WindowsAuthPassword As Boolean, ByVal WindowsAuthEstuder As Boolean, ByVal WindowsAuthEbook As Boolean) As Boolean
            Dim Proc As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project

            'Primero se verifica la estructura de la base de datos de passwords
            If Me.ConfigurationIsValid(nProject, WindowsAuthPassword, WindowsAuthEstuder, WindowsAuthEbook) Then
                ' Each database has its own Try, so one failure is recorded in its row and the
                ' next database is still created. The method returns True even if all three fail.
                ' Callers must read StepResult in ImportLibraryProgressTable.
                Try
                    Proc.CreatePassDatabase(nProject)
                    Me.UpdateStepStatus(1, "Listo", True)

                Catch ex As Exception
                    Me.UpdateStepStatus(1, ex.Message, False)

                End Try

                'Luego se verifica la estructura de la base de datos de estuder.
                Try
                    Proc.CreateEstuderDatabase(nProject)
                    Me.UpdateStepStatus(2, "Listo", True)

                Catch ex As Exception
                    Me.UpdateStepStatus(2, ex.Message, False)

                End Try

                'Por utlimo se verifica la estructura de la base de datos de ebook.
                Try
                    Proc.CreateEbookDatabase(nProject)
                    Me.UpdateStepStatus(3, "Listo", True)

                Catch ex As Exception
                    Me.UpdateStepStatus(3, ex.Message, False)

                End Try

                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        '''     Actualiza el estado de uno de los paso del proceso de cración de proyecto.
        ''' 	</summary>
        ''' 	<param name="Step">
        ''' 	Paso a actualizar
        ''' 	</param>
        ''' 	<param name="Message">
        ''' 	Mensaje  a desplegar sobre el resultado de la operación
        ''' 	</param>
        ''' 	<param name="Result">
        ''' 	Resultado del paso
        ''' 	</param>
        ''' 	<returns>
        ''' 		Retorna un valor Boolean indicando si la operacion se ejecuto correctamente
        ''' 	</returns>
        Private Function UpdateStepStatus(ByVal [Step] As Integer, ByVal Message As String, ByVal Result As Boolean) As Boolean
            ' This matches rows by the Step column. A step number with no row is ignored, and the
            ' method still returns True. The cast relies on the typed table returning an array of
            ' its own row type.
            Dim Line As PROCNASA.Data.GeneralTables.StepProgressTableRow() = DirectCast(Me.ImportLibraryProgressTable.Select(String.Format("Step = {0}", [Step]), "", DataViewRowState.CurrentRows), PROCNASA.Data.GeneralTables.StepProgressTableRow())

            If Not Line Is Nothing AndAlso Line.Length > 0 Then
                With Line(0)
                    .StepMessage = Message
                    .StepResult = Result

                End With

            End If

            ' DoEvents lets the screen show the new status before the next database is created.
            Application.DoEvents()

            Return True

        End Function

        ''' <summary>
        ''' Crea un proyecto.
        ''' </summary>
        ''' <param name="LicenseInfo">Información de licencia a la cual se asociará el proyecto.</param>
        ''' <param name="Project">Configuración del proyecto a crear.</param>
        ''' <param name="CreatePassDatabase">Indica si se debe crear la base de datos de password.</param>
        ''' <param name="CreateEstuderDatabase">Indica si se debe crear la base de datos de estuder.</param>
        ''' <param name="CreateEbookDatabase">Indica si se debe crear la base de datos de ebook.</param>
        ''' <returns>True si no ocurrió problema alguno durante la creación del poryecto.</returns>
        Public Function CreateProject(ByVal LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo, ByVal Project As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo, ByVal CreatePassDatabase As Boolean, ByVal CreateEstuderDatabase As Boolean, ByVal CreateEbookDatabase As Boolean, ByVal LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy, ByVal WindowsAuthPassword As Boolean, ByVal WindowsAuthEstuder As Boolean, ByVal WindowsAuthEbook As Boolean) As Boolean
            Try
                Dim StepsCount As Integer = 15
                ' Maximum equals the 15 increments of Value below. Adding or removing a step means
                ' changing both.
                Me.ProgressRow.Maximum = StepsCount
                Me.ProgressRow.Message = "Paso 1: Primero verificamos que la configuración del proyecto esté llena..."
                Application.DoEvents()

                'Se verifica que el proyecto si tenga un valor
                If Project Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto.")

                ' Value is never reset in this method. It reaches Maximum only when the row starts
                ' at 0, as it does after the constructor. Reusing an instance leaves Value above
                ' Maximum.
                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 2: Validamos la configuración..."
                Application.DoEvents()

                'El paso 2 consiste en validar la configuración.
                Dim objProject As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
                If Not Me.ConfigurationIsValid(Project, WindowsAuthPassword, WindowsAuthEstuder, WindowsAuthEbook) Then Throw New Exception("La configuración del proyecto no es válida.")

                Me.ProgressRow.Value += 1

                'El paso #3 consiste en crear la base de datos de passwords antes de requerir conectar con ella.
                If CreatePassDatabase Then
                    Me.ProgressRow.Message = "Paso 3: Creamos la base de datos de passwords..."
                    Application.DoEvents()
                    ' A False result stops project creation before any configuration is saved.
                    If Not objProject.CreatePassDatabase(Project) Then Throw New Exception("No fue posible conectar con las bases de datos de este proyecto.")
                Else
                    Me.ProgressRow.Message = "Paso 3: verificamos la base de datos de passwords..."
                    Application.DoEvents()
                    ' When the database is not created, its schema is verified instead, so an
                    ' existing database must already be reachable.
                    objProject.VerifyPasswordsDatabaseSchema(Project)
                End If

                Me.ProgressRow.Value += 1

                'El paso #3 consiste en crear la base de datos de estuder antes de requerir conectar con ella.
                If CreateEstuderDatabase Then
                    Me.ProgressRow.Message = "Paso 4: Creamos la base de datos de estuder..."
                    Application.DoEvents()
                    If Not objProject.CreateEstuderDatabase(Project) Then Throw New Exception("No fue posible conectar con las bases de datos de este proyecto.")
                Else
                    Me.ProgressRow.Message = "Paso 4: Verificamos la base de datos de estuder..."
                    Application.DoEvents()
                    objProject.VerifyEstuderDatabaseSchema(Project)
                End If

                Me.ProgressRow.Value += 1

                'El paso #3 consiste en crear la base de datos de ebook antes de requerir conectar con ella.
                If CreateEbookDatabase Then
                    Me.ProgressRow.Message = "Paso 5: Creamos la base de datos de ebook..."
                    Application.DoEvents()
                    If Not objProject.CreateEbookDatabase(Project) Then Throw New Exception("No fue posible conectar con las bases de datos de este proyecto.")
                Else
                    Me.ProgressRow.Message = "Paso 5: Verificamos la base de datos de ebook..."
                    Application.DoEvents()
                    objProject.VerifyEbookDatabaseSchema(Project)
                End If

                Me.ProgressRow.Value += 1

                'El paso #4 consiste en guardar la configuración en el archivo \system\lorvavex.sys.
                Me.ProgressRow.Message = "Paso 6: Guardamos la configuración del LORVAVEX.Sys..."
                Application.DoEvents()
                ' The configuration is built from Project while its Id is not yet known.
                ' ProjectCode is filled in after the licence server call.
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = objProject.GetConnectionStringsObject(Project)
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.LoadXMLSchema()
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.Save()
                ' The scripts that follow take their connection strings from GLOBAL.CONFIG after
                ' this Read, so these calls must run first.
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.Read()

                Me.ProgressRow.Value += 1
                Application.DoEvents()

                'El Paso #5 consiste en verificar la estructura de la base de datos de ebook.
                Me.ProgressRow.Message = "Paso 7: Ejecutamos los scripts especificos de ebook..."
                Application.DoEvents()
                objProject.EbookDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #6 consiste en verificar la estructura de la base de datos de estuder.
                Me.ProgressRow.Message = "Paso 8: Ejecutamos los scripts especificos de estuder..."
                Application.DoEvents()
                objProject.EstuderDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.EstuderConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #7 consiste en verificar la estructura de la base de datos de passwords.
                Me.ProgressRow.Message = "Paso 9: Ejecutamos los scripts especificos de passwords..."
                Application.DoEvents()
                objProject.PassDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString)
                Me.ProgressRow.Value += 1

                'Seteamos gUsuario para que todas los procedimientos encuentren el USUARIO "LORVAVEX"
                Me.ProgressRow.Message = "Paso 10: Verificamos la estructura de los books internos...                "
                Application.DoEvents()
                LORVAVEX.PROCNASA.GLOBAL.gUsuario = PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByLogin_("LORVAVEX")
                ' If the "LORVAVEX" login does not exist, the first user is used. Without any
                ' user, the book verification below cannot run.
                If LORVAVEX.PROCNASA.GLOBAL.gUsuario Is Nothing Then LORVAVEX.PROCNASA.GLOBAL.gUsuario = PROCNASA.Classes.CLS_USUARIO.GetFirstUser
                If LORVAVEX.PROCNASA.GLOBAL.gUsuario Is Nothing Then Throw New Exception("No existe un usuario para poder hacer las operaciones.")

                Dim Struct As New CoreFoundation.eBook.BusinessLayer.CLS_InternalBook_StructVerification
                ' The nested verification reports into the same progress table as this method.
                Struct.ProgressTable = Me.m_ProgressTable
                Struct.ExecuteBookVerification()
                Me.ProgressRow.Value += 1

                'El paso #8 consiste en cargar el script final después de haber cargado las bases de datos.
                Me.ProgressRow.Message = "Paso 11: Ejecutamos el script final de ebook..."
                Application.DoEvents()

                objProject.FinaleBookVerificationStruct(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #9 consiste en hacer el request al servidor de licencias.
                Me.ProgressRow.Message = "Paso 12: Se crea la informacion de proyecto en servidor de licencias..."
                Application.DoEvents()
                ' The licence server assigns the project id here. It must come before ProjectCode
                ' is stored and before SaveLicenseToLocalServer, because both use Project.Id. If
                ' this call fails, the databases and configuration written above stay in place,
                ' and nothing here undoes them.
                Project.Id = LicenseServiceProxy.CreateProject(Project)
                Me.ProgressRow.Value += 1

                'El paso #10 consiste en volver a generar los archivos NSY y NS0 para conectarnos a la base.
                Me.ProgressRow.Message = "Paso 13: Volvemos a guardar el LorvavexSys con el id del proyecto..."
                Application.DoEvents()
                ' The configuration was first saved without a project id, so it is saved again now
                ' that the id exists. VerifyProjectDatabases later reads ProjectCode back with
                ' CInt, so it must stay a numeric string.
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode = CStr(Project.Id)
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.Save()
                Me.ProgressRow.Value += 1

                'El paso #11 consiste en guardar la información de la licencia.
                Me.ProgressRow.Message = "Paso 14: Replicamos la información de licenciamiento de manera local..."
                Application.DoEvents()
                objProject.SaveLicenseToLocalServer(Project, LicenseInfo)
                Me.ProgressRow.Value += 1

                'El paso #12 consistira en verificar la estructura de productinfo.
                Me.ProgressRow.Message = "Paso 15: Guardamos la información del producto..."
                Application.DoEvents()
                Dim objProductInfoBAL As New CoreFoundation.Estuder.BusinessLayer.CLS_ProductInfo()

                ' This is the same version literal used in VerifyProjectDatabases. Keep the two in
                ' step.
                objProductInfoBAL.Save(New CoreFoundation.Estuder.EntityObjects.CLS_ProductInfo() With {.EstuderVersion = "5.1.0.19"})

                Me.ProgressRow.Value += 1

                Return True

            Catch ex As Exception
                ' Any failure in any step comes out as a plain Exception prefixed with this method
                ' name. Callers cannot tell steps apart by exception type.
                Dim ErrMsg As String = String.Format("CLS_Project.CreateProject: {0}", ex.Message)
                Console.WriteLine(ErrMsg)
                Throw New Exception(ErrMsg)

            End Try

        End Function

        ''' <summary>
        ''' Copia un proyecto a otro.
        ''' </summary>
        ''' <param name="LicenseInfo">Información de licencia del proyecto.</param>
        ''' <param name="SourceProjectInfo">Configuración del proyecto origen.</param>
        ''' <param name="TargetProjectInfo">Configuración del proyecto destino.</param>
        ''' <param name="LicenseServiceProxy">Proxy del servicio de licencias.</param>
        ''' <param name="WindowsAuthPassword">Indica si la conexión con la base de datos de password utiliza integrated authentication.</param>
        ''' <param name="WindowsAuthEstuder">Indica si la conexión con la base de datos de estuder utiliza integrated authentication.</param>
        ''' <param name="WindowsAuthEbook">Indica si la conexión con la base de datos de ebook utiliza integrated authentication.</param>
        ''' <returns>IdProyecto creado</returns>
        Public Function CopyProject(ByVal LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo,
                                    ByVal SourceProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo,
                                    ByVal TargetProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo,
                                    ByVal LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy,
                                    ByVal WindowsAuthPassword As Boolean,
                                    ByVal WindowsAuthEstuder As Boolean,
                                    ByVal WindowsAuthEbook As Boolean) As Integer
            Try
                Dim StepsCount As Integer = 16
                ' Maximum equals the 16 increments of Value below. Keep them equal when steps
                ' change.
                Me.ProgressRow.Maximum = StepsCount
                Me.ProgressRow.Message = "Paso 1: Validando la configuración del proyecto origen..."
                Application.DoEvents()

                'Se verifica que el proyecto de origen si tenga un valor
                If SourceProjectInfo Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto origen.")

                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 2: Validando la configuración del proyecto destino..."
                Application.DoEvents()

                'Se verifica que el proyecto de destino si tenga un valor
                If TargetProjectInfo Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto destino.")

                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 3: Validando la conexión a la base de datos de origen..."
                Application.DoEvents()

                'El paso #2 consiste en verificar que se pueden conectar con las bases de datos.
                Dim objProject As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project

                ' Connectivity is checked only for the source. The target is checked for filled
                ' fields only, and its databases are reached first by CopyDatabase.
                If Not objProject.VerifyConnectionToProjectDatabases(SourceProjectInfo) Then Throw New Exception("No es posible conectarse a las bases de datos que desea copiar.")
                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 4: Validando la configuración del proyecto destino."
                Application.DoEvents()

                'El paso 2 consiste en verificar la configuracion del proyecto destino
                If Not Me.ConfigurationIsValid(TargetProjectInfo, WindowsAuthPassword, WindowsAuthEstuder, WindowsAuthEbook) Then Throw New Exception("La configuración del proyeto destino no es válida.")

                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 5: Copiando la base de datos de password..."
                Application.DoEvents()

                ' One SMO instance performs all three copies. A failed copy throws, so later
                ' copies are skipped, and earlier copies stay on the target servers.
                Dim SMO As New LORVAVEX.PROCNASA.DataAccess.CLS_SMO

                'Paso 5 copiar la base de datos de password.
                If Not SMO.CopyDatabase(New CLS_SQLConnectionInfo(SourceProjectInfo.PasswordServer,
                                                                  SourceProjectInfo.PasswordUser,
                                                                  SourceProjectInfo.PasswordPassword,
                                                                  SourceProjectInfo.PasswordDatabase),
                                        New CLS_SQLConnectionInfo(TargetProjectInfo.PasswordServer,
                                                                  TargetProjectInfo.PasswordUser,
                                                                  TargetProjectInfo.PasswordPassword,
                                                                  TargetProjectInfo.PasswordDatabase)) Then Throw New Exception("Ocurrió un problema por lo cual la base de datos de password no pudo ser copiada.")

                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 6: Copiando la base de datos de estuder..."
                Application.DoEvents()

                'Paso 6 copiar la base de datos de estuder
                If Not SMO.CopyDatabase(New CLS_SQLConnectionInfo(SourceProjectInfo.EstuderServer,
                                                                  SourceProjectInfo.EstuderUser,
                                                                  SourceProjectInfo.EstuderPassword,
                                                                  SourceProjectInfo.EstuderDatabase),
                                        New CLS_SQLConnectionInfo(TargetProjectInfo.EstuderServer,
                                                                  TargetProjectInfo.EstuderUser,
                                                                  TargetProjectInfo.EstuderPassword,
                                                                  TargetProjectInfo.EstuderDatabase)) Then Throw New Exception("Ocurrió un problema por lo cual la base de datos de estuder no pudo ser copiada.")

                Me.ProgressRow.Value += 1
                Me.ProgressRow.Message = "Paso 7: Copiando la bae de datos de ebook..."
                Application.DoEvents()

                'Paso 7 copiar la bade de datos de ebook
                If Not SMO.CopyDatabase(New CLS_SQLConnectionInfo(SourceProjectInfo.EbookServer,
                                                                  SourceProjectInfo.EbookUser,
                                                                  SourceProjectInfo.EbookPassword,
                                                                  SourceProjectInfo.EbookDatabase),
                                        New CLS_SQLConnectionInfo(TargetProjectInfo.EbookServer,
                                                                  TargetProjectInfo.EbookUser,
                                                                  TargetProjectInfo.EbookPassword,
                                                                  TargetProjectInfo.EbookDatabase)) Then Throw New Exception("Ocurrió un problema por lo cual la base de datos de ebook no pudo ser copiada.")

                Me.ProgressRow.Value += 1

                'El paso #8 consiste en guardar la configuración en el archivo \system\lorvavex.sys.
                Me.ProgressRow.Message = "Paso 8: Guardamos la configuración del LORVAVEX.Sys..."
                Application.DoEvents()
                ' From here on GLOBAL.CONFIG points at the target project, so the scripts below
                ' run against the copies, not the source.
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = objProject.GetConnectionStringsObject(TargetProjectInfo)
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.LoadXMLSchema()
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.Save()
                LORVAVEX.PROCNASA.GLOBAL.CONFIG.Read()
                Me.ProgressRow.Value += 1
                Application.DoEvents()

                'El Paso #9 consiste en verificar la estructura de la base de datos de ebook.
                Me.ProgressRow.Message = "Paso 9: Ejecutamos los scripts especificos de ebook..."
                Application.DoEvents()
                objProject.EbookDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #10 consiste en verificar la estructura de la base de datos de estuder.
                Me.ProgressRow.Message = "Paso 10: Ejecutamos los scripts especificos de estuder..."
                Application.DoEvents()
                objProject.EstuderDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.EstuderConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #11 consiste en verificar la estructura de la base de datos de passwords.
                Me.ProgressRow.Message = "Paso 11: Ejecutamos los scripts especificos de passwords..."
                Application.DoEvents()
                objProject.PassDatabaseVerification(LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString)
                Me.ProgressRow.Value += 1

                'Seteamos gUsuario para que todas los procedimientos encuentren el USUARIO "LORVAVEX"
                Me.ProgressRow.Message = "Paso 12: Verificamos la estructura de los books internos...                "
                Application.DoEvents()
                LORVAVEX.PROCNASA.GLOBAL.gUsuario = PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByLogin_("LORVAVEX")

                Dim Struct As New CoreFoundation.eBook.BusinessLayer.CLS_InternalBook_StructVerification
                Struct.ProgressTable = Me.m_ProgressTable
                Struct.ExecuteBookVerification()
                Me.ProgressRow.Value += 1

                'El paso #11 consiste en cargar el script final después de haber cargado las bases de datos.
                Me.ProgressRow.Message = "Paso 13: Ejecutamos los scripts finales de ebook..."
                Application.DoEvents()
                objProject.FinaleBookVerificationStruct(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                Me.ProgressRow.Value += 1

                'El paso #12 consistira en verificar la estructura de productinfo.
                Me.ProgressRow.Message = "Paso 14: Guardamos la version del programa en la base de datos local..."
                Application.DoEvents()
                Dim objProductInfoBAL As New CoreFoundation.Estuder.BusinessLayer.CLS_ProductInfo()
                objProductInfoBAL.Save()
                Me.ProgressRow.Value += 1

                'El paso #9 consiste en hacer el request al servidor de licencias.
                Me.ProgressRow.Message = "Paso 15: Se crea la informacion de proyecto en servidor de licencias..."
                Application.DoEvents()
                ' This is the id the licence server assigned to the target project. The method
                ' returns it to the caller.
                Dim Result As Integer = LicenseServiceProxy.CreateProject(TargetProjectInfo)
                Me.ProgressRow.Value += 1

                'El paso #11 consiste en guardar la información de la licencia.
                Me.ProgressRow.Message = "Paso 16: Replicamos la información de licenciamiento de manera local..."
                Application.DoEvents()
                ' This must run after the licence server call, because it replicates licensing
                ' data for the target project.
                objProject.SaveLicenseToLocalServer(TargetProjectInfo, LicenseInfo)
                Me.ProgressRow.Value += 1

                'Regresa el Id del proyecto.
                Return Result

            Catch ex As Exception
                Dim ErrMsg As String = String.Format("CLS_Project.CopyProject: {0}", ex.Message)
                Console.WriteLine(ErrMsg)
                Throw New Exception(ErrMsg)

            End Try

        End Function

        ''' <summary>
        ''' Acumula los pasos de generación.
        ''' </summary>
        Private Sub PerformStep()
            ' This moves both the progress bar and the resume counter. Every block calls it last,
            ' after its work succeeded, so a block that throws keeps Step at its number and runs
            ' again on the next call.
            Me.ProgressRow.Value += 10
            Me.Step += 1
            Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Envía el mensaje informando del paso que se está ejecutando a la tabla de progreso.
        ''' </summary>
        Private Sub SendStepMessage(ByVal Message As String)
            Me.ProgressRow.Message = Message
            Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Valida que todos los campos de la configuración del proyecto tengan valores.
        ''' </summary>
        ''' <param name="ProjectInfo">Objeto que se desea validar.</param>
        ''' <returns>True si el proyecto se validó exitosamente.</returns>
        Public Function ConfigurationIsValid(ByVal ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo, ByVal WindowsAuthPassword As Boolean, ByVal WindowsAuthEstuder As Boolean, ByVal WindowsAuthEbook As Boolean) As Boolean
            ' This never returns False. Each missing field throws its own message, so a caller's
            ' False branch is reached only through the exception. If ProjectInfo is Nothing, the
            ' first field access throws NullReferenceException. Fields are checked in the order
            ' ebook, estuder, passwords, and the first empty one is reported.
            With ProjectInfo
                ' Only zero is rejected, so a negative ClientId passes. IdSerial below follows the
                ' same rule.
                If .ClientId = 0 Then Throw New Exception("Debe especificar el id del cliente al cual pertenece este proyecto.")
                If String.IsNullOrEmpty(.ConfigurationName) Then Throw New Exception("Debe especificar el nombre del proyecto.")

                'Verifica si se escribe un valor diferente de vacio para la base de datos de ebook.
                If String.IsNullOrEmpty(.EbookDatabase) Then Throw New Exception("Debe especificar el nombre de la base de datos de ebook.")
                If String.IsNullOrEmpty(.EbookServer) Then Throw New Exception("Debe especificar el servidor donde se encontrará la base de datos de ebook.")
                ' With integrated authentication, user and password may be empty. Only the
                ' database and server names are required.
                If Not WindowsAuthEbook Then
                    If String.IsNullOrEmpty(.EbookPassword) Then Throw New Exception("Debe especificar el password para conectarse a la base de datos de ebook.")
                    If String.IsNullOrEmpty(.EbookUser) Then Throw New Exception("Debe especificar el usuario con el cual se conectará a la base de datos de ebook")
                End If

                'Verifica si se escribe un valor diferente de vacio para la base de datos de estuder.
                If String.IsNullOrEmpty(.EstuderDatabase) Then Throw New Exception("Debe especificar el nombre de la base de datos de estuder.")
                If String.IsNullOrEmpty(.EstuderServer) Then Throw New Exception("Debe especificar el servidor donde se encontrará la base de datos de estuder.")
                If Not WindowsAuthEstuder Then
                    If String.IsNullOrEmpty(.EstuderPassword) Then Throw New Exception("Debe especificar el password para conectarse a la base de datos de estuder.")
                    If String.IsNullOrEmpty(.EstuderUser) Then Throw New Exception("Debe especificar el usuario con el cual se conectará a la base de datos de estuder")
                End If

                'Verifica si se escribe un valor diferente de vacio para la base de datos de password.
                If String.IsNullOrEmpty(.PasswordDatabase) Then Throw New Exception("Debe especificar el nombre de la base de datos de Passwords.")
                If String.IsNullOrEmpty(.PasswordServer) Then Throw New Exception("Debe especificar el servidor donde se encontrará la base de datos de passwords.")
                If Not WindowsAuthPassword Then
                    If String.IsNullOrEmpty(.PasswordPassword) Then Throw New Exception("Debe especificar el password para conectarse a la base de datos de passwords.")
                    If String.IsNullOrEmpty(.PasswordUser) Then Throw New Exception("Debe especificar el usuario con el cual se conectará a la base de datos de password.")
                End If

                'Método ConfiurationIsvalid ya validaba en el bussiness Layer la versión, dejo aquí el mismo MSG
                If String.IsNullOrEmpty(.Exe_Version) Then Throw New Exception("Debe especificar la versión del programa.")
                ' IdSerial, LicenseObjectId and LicenseSerial link the project to its licence.
                ' They are required before any database work starts.
                If .IdSerial = 0 Then Throw New Exception("Debe especificar el id de la licencia a la cual este proyecto estará relacionado.")
                If String.IsNullOrEmpty(.LicenseObjectId) Then Throw New Exception("Debe especificar el string de identificación de este proyecto.")
                If String.IsNullOrEmpty(.LicenseSerial) Then Throw New Exception("Debe especificar la licencia a la cual va a estar relacionado este proyecto.")
                If String.IsNullOrEmpty(.ProjectKey) Then Throw New Exception("Debe especificar la clave del proyecto.")

            End With

            Return True

        End Function

#End Region

    End Class

End Namespace
