Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA.[GLOBAL]

Namespace Forms
Public Class xCCP290010
    Inherits eBookGeneralRibbonForm

#Region "Propiedades"
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its alias and LoadProjects reads
    ''' its project name and id.
    ''' </summary>
    Public Property Level As CLS_Level_Info
    Private LevelBal As CLS_Level_BAL
    Private ProjectBal As CLS_Proyecto_BAL
#End Region

#Region "Eventos del formulario"
    ''' <summary>
    ''' Clearing bEnableEvents blocks re-entry while the setup runs, and the Finally block always
    ''' re-enables it. The business objects are created before LoadProjects, which depends on
    ''' ProjectBal.
    ''' </summary>
    Private Sub xCCP290010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If bEnableEvents Then
                bEnableEvents = False
                LevelBal = New CLS_Level_BAL
                ProjectBal = New CLS_Proyecto_BAL
                NivelTextEdit.Text = Level.LevelAlias
                FormNameBarStaticItem.Caption = Name
                LoadProjects()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP290010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' The form closes only after validation passes and the save returns without an exception;
    ''' otherwise it stays open with a message shown.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            If bEnableEvents Then
                bEnableEvents = False
                If FormIsValid() Then
                    SaveAssigned()
                    MessageBox.Show("Proyecto asignado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sends the level alias, the selected project's id and name, and the level key as one tuple.
    ''' If no row is selected, nothing is sent.
    ''' </summary>
    Private Sub SaveAssigned()
        Dim SelectedProject = CType(ProjectsLookUpEdit.GetSelectedDataRow(), CLS_ProjectInfo)
        If SelectedProject IsNot Nothing Then
            Dim AssignLevel As (String, Integer, String, String) = (Level.LevelAlias, SelectedProject.Id, SelectedProject.ProjectName, Level.Clave)
            LevelBal.SaveAssignment(AssignLevel)
        End If
    End Sub

    ''' <summary>
    ''' Adds a placeholder with Id 0, then sorts by Id. When every real project id is positive, the
    ''' placeholder becomes row 0, which ItemIndex 0 selects.
    ''' </summary>
    Private Sub LoadProjects()
        ProjectsLookUpEdit.Properties.ValueMember = "Id"
        ProjectsLookUpEdit.Properties.DisplayMember = "ProjectName"
        Dim AllProjects As New List(Of CLS_ProjectInfo)
        Dim SelectIndicator As New CLS_ProjectInfo With {.Id = 0, .ProjectName = "Seleccione un proyecto"}
        AllProjects = ProjectBal.GetProjects(CONFIG_CORP.LicenseSerial)
        AllProjects.Add(SelectIndicator)
        ProjectsLookUpEdit.Properties.DataSource = (From P As CLS_ProjectInfo In AllProjects Order By P.Id).ToList
        ' A level that already has a project name preselects it by ProjectId; otherwise the
        ' placeholder is shown.
        If Not String.IsNullOrWhiteSpace(Level.ProjectName) Then
            ProjectsLookUpEdit.EditValue = CInt(Level.ProjectId)
        Else
            ProjectsLookUpEdit.ItemIndex = 0
        End If
    End Sub

    Private Function FormIsValid() As Boolean
        Try
            Dim SelectedProject = CType(ProjectsLookUpEdit.GetSelectedDataRow(), CLS_ProjectInfo)

            ' An EditValue of 0 means the placeholder is still chosen.
            If ProjectsLookUpEdit.EditValue = 0 Then
                ProjectsLookUpEdit.Focus()
                ' The throw routes the message to the Catch block, which shows it and returns
                ' False.
                Throw New Exception("Seleccione un proyecto")
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function
End Class
End Namespace
