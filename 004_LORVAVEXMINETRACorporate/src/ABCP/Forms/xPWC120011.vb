Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Alta y edición de un puesto (dbTABPUESS de la base corporativa). Sin PositionCodeParm el
''' formulario da de alta un puesto nuevo; con él edita el puesto indicado.
''' </summary>
Public Class xPWC120011

    ''' <summary>
    ''' Puesto a editar: el ID del puesto (la lista de puestos lo pasa así) o su clave CVEPUESS (la
    ''' configuración de usuarios pasa el puesto seleccionado). Vacío da de alta un puesto nuevo.
    ''' </summary>
    Public Property PositionCodeParm As String

    Private Puesto As CLS_PUESTO
    Private OriginalNivel As Integer = 99
    Private Schedule As ScheduleFields

#Region "Form events"
    Private Sub xPWC120011_Load(sender As Object, e As EventArgs) Handles Me.Load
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

                    LoadPuesto()
                Catch ex As Exception
                    MessageBox.Show($"xPWC120011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    Private Sub xPWC120011_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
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

                If SavePuesto() Then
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
    ''' Busca el puesto indicado en PositionCodeParm y muestra sus datos. Un puesto que no existe
    ''' deja el formulario en alta de puesto nuevo.
    ''' </summary>
    Private Sub LoadPuesto()
        Try
            Puesto = Nothing
            ClaveTextEdit.Properties.ReadOnly = False

            If String.IsNullOrWhiteSpace(PositionCodeParm) Then Exit Sub

            Dim Row As DataRow = FindPuestoRow(PositionCodeParm.Trim)
            If Row Is Nothing Then
                MessageBox.Show($"No existe el puesto [{PositionCodeParm.Trim}], puede darlo de alta.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The corporate position is read with all its schedule fields (ID is its CVE_ENC).
            Puesto = CLS_Puesto_BAL.GetPuestoByClave(CStr(Row("CVEPUESS")))
            If Puesto Is Nothing Then
                Throw New Exception($"No fue posible leer el puesto [{Row("CVEPUESS")}].")
            End If

            ' CVEPUESS links the users to the position and is the key CLS_Puesto_BAL.Update
            ' matches, so it can't be changed once saved.
            ClaveTextEdit.Text = Puesto.Clave
            ClaveTextEdit.Properties.ReadOnly = True
            DescripcionTextEdit.Text = Puesto.Descripcion
            OriginalNivel = Puesto.Nivel
            AdministradorCheckEdit.Checked = (Puesto.Nivel = 1)

            Schedule.Show(Puesto)
        Catch ex As Exception
            Throw New Exception($"LoadPuesto: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Inserta o actualiza el puesto en la base corporativa y lo replica en los proyectos donde
    ''' hay usuarios con este puesto. Regresa True cuando el puesto quedó guardado.
    ''' </summary>
    Private Function SavePuesto() As Boolean
        Dim IsNew As Boolean = (Puesto Is Nothing)
        Dim Result As Integer
        Try
            Dim Data As CLS_PUESTO = If(IsNew, New CLS_PUESTO, Puesto)

            With Data
                If IsNew Then .Clave = ClaveTextEdit.Text.Trim
                .Descripcion = DescripcionTextEdit.Text.Trim
                ' Level 1 marks an administrator position; any other stored level is kept.
                .Nivel = If(AdministradorCheckEdit.Checked, 1, If(OriginalNivel = 1, 99, OriginalNivel))
            End With
            Schedule.Read(Data)

            If IsNew Then
                Data.ID = CLS_Puesto_BAL.Insert(Data)
                Result = Data.ID
            Else
                ' Update matches CVEPUESS and returns the ID of the object it was given.
                Result = CLS_Puesto_BAL.Update(Data)
            End If

            If Result <= 0 Then Return False

            Puesto = Data
            OriginalNivel = Data.Nivel

            ' The projects whose users hold this position get the new data in their password
            ' databases.
            If Not CLS_ProjectPermit_BAL.ReplicatePuesto(Data.Clave) Then
                MessageBox.Show("El puesto fue guardado, pero no fue posible actualizarlo en todos los proyectos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return True
        Catch ex As Exception
            Throw New Exception($"SavePuesto: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Renglón del puesto en dbTABPUESS (columnas ID, CVEPUESS, DESPUESS): primero por ID cuando el
    ''' código es numérico, después por clave sin distinguir mayúsculas.
    ''' </summary>
    Private Function FindPuestoRow(Code As String) As DataRow
        Try
            Dim dtPuestos As DataTable = CLS_Puesto_BAL.GetAllInTable()
            If dtPuestos Is Nothing Then Return Nothing

            Dim Id As Integer
            If Integer.TryParse(Code, Id) Then
                For Each Row As DataRow In dtPuestos.Rows
                    If Not IsDBNull(Row("ID")) AndAlso CInt(Row("ID")) = Id Then Return Row
                Next
            End If

            For Each Row As DataRow In dtPuestos.Rows
                If String.Equals(Row("CVEPUESS").ToString.Trim, Code, StringComparison.OrdinalIgnoreCase) Then Return Row
            Next

            Return Nothing
        Catch ex As Exception
            Throw New Exception($"FindPuestoRow: {ex.Message}")
        End Try
    End Function
#End Region

#Region "Procedures"
    Private Function ValidaCampos_() As Boolean
        If ClaveTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique la clave del puesto", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        ElseIf DescripcionTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique la descripción del puesto", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DescripcionTextEdit.Focus()
            Return False
        ElseIf cmbDiaIni.SelectedIndex > cmbDiaFin.SelectedIndex Then
            MessageBox.Show("El día inicial no puede ser mayor que el día final", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbDiaIni.Focus()
            Return False
        ElseIf Puesto Is Nothing AndAlso FindPuestoRow(ClaveTextEdit.Text.Trim) IsNot Nothing Then
            ' Position keys must be unique: the users are linked to the position by its key.
            MessageBox.Show($"Ya existe un puesto con la clave [{ClaveTextEdit.Text.Trim}]", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        End If
        Return True
    End Function
#End Region

End Class
End Namespace
