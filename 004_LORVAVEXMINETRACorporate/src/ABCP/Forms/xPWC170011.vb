Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Alta y edición de un grupo de usuarios (dbGROUPS de la base corporativa). Sin GroupCodeParm
''' el formulario da de alta un grupo nuevo; con él edita el grupo indicado.
''' </summary>
Public Class xPWC170011

    ''' <summary>
    ''' Grupo a editar: el ID del grupo (la lista de grupos lo pasa así) o su clave GROUP_NAME (la
    ''' configuración de usuarios pasa el grupo seleccionado). Vacío da de alta un grupo nuevo.
    ''' </summary>
    Public Property GroupCodeParm As String

    Private Group As CLS_GROUP
    Private OriginalNivel As Integer = 99
    Private Schedule As ScheduleFields

#Region "Form events"
    Private Sub xPWC170011_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name

                Try
                    Schedule = New ScheduleFields(cmbDiaIni, cmbDiaFin, cmbHrIni, cmbMinIni, cmbHrFin, cmbMinFin,
                                                  {chkDia0, chkDia1, chkDia2, chkDia3, chkDia4, chkDia5, chkDia6})
                    Schedule.SetDefault()

                    LoadGroup()
                Catch ex As Exception
                    MessageBox.Show($"xPWC170011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    Private Sub xPWC170011_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcessTabKey(True)
        End If
    End Sub

    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try
                If Not ValidaCampos_() Then
                    Exit Sub
                End If

                If SaveGroup() Then
                    MessageBox.Show("La información ha sido actualizada.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    ' bEnableEvents stays False, so closing raises no other handler.
                    Me.Close()
                Else
                    MessageBox.Show("Ocurrio un error al tratar de guardar la información", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                MessageBox.Show($"SaveBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub
#End Region

#Region "CRUD"
    ''' <summary>
    ''' Busca el grupo indicado en GroupCodeParm y muestra sus datos. Un grupo que no existe deja el
    ''' formulario en alta de grupo nuevo.
    ''' </summary>
    Private Sub LoadGroup()
        Try
            Group = Nothing
            ClaveTextEdit.Properties.ReadOnly = False

            If String.IsNullOrWhiteSpace(GroupCodeParm) Then Exit Sub

            Dim Row As DataRow = FindGroupRow(GroupCodeParm.Trim)
            If Row Is Nothing Then
                MessageBox.Show($"No existe el grupo [{GroupCodeParm.Trim}], puede darlo de alta.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The corporate group is read with all its schedule fields; ID is the CVE_ENC value that
            ' CLS_Grupo_BAL.Update expects.
            Group = CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(CStr(Row("GROUP_NAME")))
            If Group Is Nothing Then
                Throw New Exception($"No fue posible leer el grupo [{Row("GROUP_NAME")}].")
            End If
            Group.ID = CInt(Row("ID"))

            ' GROUP_NAME links the users to the group, so it can't be changed once saved.
            ClaveTextEdit.Text = Group.Clave
            ClaveTextEdit.Properties.ReadOnly = True
            DescripcionTextEdit.Text = Group.Descripcion
            OriginalNivel = Group.Nivel
            AdministradorCheckEdit.Checked = (Group.Nivel = 1)

            Schedule.Show(Group)
        Catch ex As Exception
            Throw New Exception($"LoadGroup: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Inserta o actualiza el grupo en la base corporativa y lo replica en los proyectos donde el
    ''' grupo tiene permiso. Regresa True cuando el grupo quedó guardado.
    ''' </summary>
    Private Function SaveGroup() As Boolean
        Dim IsNew As Boolean = (Group Is Nothing)
        Dim Result As Integer
        Try
            Dim Data As CLS_GROUP = If(IsNew, New CLS_GROUP, Group)

            With Data
                If IsNew Then .Clave = ClaveTextEdit.Text.Trim
                .Descripcion = DescripcionTextEdit.Text.Trim
                ' Only the administrator mark is edited here; any other stored level is kept.
                .Nivel = If(AdministradorCheckEdit.Checked, 1, If(OriginalNivel = 1, 99, OriginalNivel))
            End With
            Schedule.Read(Data)

            If IsNew Then
                Data.ID = CLS_Grupo_BAL.Insert(Data)
                Result = Data.ID
            Else
                Result = CLS_Grupo_BAL.Update(Data)
            End If

            If Result <= 0 Then Return False

            Group = Data
            OriginalNivel = Data.Nivel

            ' The projects that grant this group get the new data in their password databases.
            If Not CLS_ProjectPermit_BAL.ReplicateGroupOnProjectsWithPermissons(Data.Clave) Then
                MessageBox.Show("El grupo fue guardado, pero no fue posible actualizarlo en todos los proyectos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return True
        Catch ex As Exception
            Throw New Exception($"SaveGroup: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Renglón del grupo en dbGROUPS (columnas ID, GROUP_NAME, GROUP_DESCRIPTION): primero por ID
    ''' cuando el código es numérico, después por clave sin distinguir mayúsculas.
    ''' </summary>
    Private Function FindGroupRow(Code As String) As DataRow
        Try
            Dim dtGroups As DataTable = CLS_Grupo_BAL.GetAllInTable()
            If dtGroups Is Nothing Then Return Nothing

            Dim Id As Integer
            If Integer.TryParse(Code, Id) Then
                For Each Row As DataRow In dtGroups.Rows
                    If Not IsDBNull(Row("ID")) AndAlso CInt(Row("ID")) = Id Then Return Row
                Next
            End If

            For Each Row As DataRow In dtGroups.Rows
                If String.Equals(Row("GROUP_NAME").ToString.Trim, Code, StringComparison.OrdinalIgnoreCase) Then Return Row
            Next

            Return Nothing
        Catch ex As Exception
            Throw New Exception($"FindGroupRow: {ex.Message}")
        End Try
    End Function
#End Region

#Region "Procedures"
    Private Function ValidaCampos_() As Boolean
        If ClaveTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique la clave del grupo", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        ElseIf DescripcionTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique la descripción del grupo", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DescripcionTextEdit.Focus()
            Return False
        ElseIf cmbDiaIni.SelectedIndex > cmbDiaFin.SelectedIndex Then
            MessageBox.Show("El día inicial no puede ser mayor que el día final", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbDiaIni.Focus()
            Return False
        ElseIf Group Is Nothing AndAlso FindGroupRow(ClaveTextEdit.Text.Trim) IsNot Nothing Then
            ' Group names must be unique: the users are linked to the group by its name.
            MessageBox.Show($"Ya existe un grupo con la clave [{ClaveTextEdit.Text.Trim}]", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        End If
        Return True
    End Function
#End Region

End Class
End Namespace
