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

#Region "Form events"
    Private Sub xPWC120011_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name

                Try
                    Llena_combo_(cmbDiaIni, 1, 31)
                    Llena_combo_(cmbDiaFin, 1, 31)
                    Llena_combo_(cmbHrIni, 0, 23)
                    Llena_combo_(cmbHrFin, 0, 23)
                    Llena_combo_(cmbMinIni, 0, 59)
                    Llena_combo_(cmbMinFin, 0, 59)
                    SetDefaultSchedule()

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

            ShowSchedule(Puesto)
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
            ReadSchedule(Data)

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

    Private Sub Llena_combo_(ByVal cmb As ComboBox, ByVal nini As Integer, ByVal nfin As Integer)
        cmb.Items.Clear()
        For Y As Integer = nini To nfin
            cmb.Items.Add(Y.ToString("00"))
        Next
    End Sub

    ''' <summary>
    ''' Horario por omisión de un puesto nuevo: todo el mes, todo el día, todos los días.
    ''' </summary>
    Private Sub SetDefaultSchedule()
        cmbDiaIni.SelectedIndex = 0
        cmbDiaFin.SelectedIndex = cmbDiaFin.Items.Count - 1
        cmbHrIni.SelectedIndex = 0
        cmbMinIni.SelectedIndex = 0
        cmbHrFin.SelectedIndex = cmbHrFin.Items.Count - 1
        cmbMinFin.SelectedIndex = cmbMinFin.Items.Count - 1
        For Each chk As CheckBox In DayCheckBoxes()
            chk.Checked = True
        Next
    End Sub

    Private Sub ShowSchedule(Element As CLS_ELEMENTO)
        cmbDiaIni.SelectedIndex = Math.Min(Math.Max(Element.DiaInicio, 1), 31) - 1
        cmbDiaFin.SelectedIndex = Math.Min(Math.Max(Element.DiaFin, 1), 31) - 1
        cmbHrIni.SelectedIndex = Math.Min(Math.Max(Element.HoraInicial, 0), 23)
        cmbMinIni.SelectedIndex = Math.Min(Math.Max(Element.MinutoInicial, 0), 59)
        cmbHrFin.SelectedIndex = Math.Min(Math.Max(Element.HoraFinal, 0), 23)
        cmbMinFin.SelectedIndex = Math.Min(Math.Max(Element.MinutoFinal, 0), 59)

        ' DIAS holds one position per weekday, Monday to Sunday; any non-blank character marks the
        ' day as allowed. The weekday flags give the same days when only they were filled.
        Dim Dias As String = If(Element.Dias, "").PadRight(7)
        Dim Checks As CheckBox() = DayCheckBoxes()
        For i As Integer = 0 To 6
            Checks(i).Checked = (Dias.Substring(i, 1).Trim <> "")
        Next
    End Sub

    Private Sub ReadSchedule(Element As CLS_ELEMENTO)
        With Element
            .DiaInicio = cmbDiaIni.SelectedIndex + 1
            .DiaFin = cmbDiaFin.SelectedIndex + 1
            .HoraInicial = cmbHrIni.SelectedIndex
            .MinutoInicial = cmbMinIni.SelectedIndex
            .HoraFinal = cmbHrFin.SelectedIndex
            .MinutoFinal = cmbMinFin.SelectedIndex
            .Lunes = chkDia0.Checked
            .Martes = chkDia1.Checked
            .Miercoles = chkDia2.Checked
            .Jueves = chkDia3.Checked
            .Viernes = chkDia4.Checked
            .Sabado = chkDia5.Checked
            .Domingo = chkDia6.Checked
            .Dias = String.Concat(DayCheckBoxes().Select(Function(chk) If(chk.Checked, "X", " ")))
        End With
    End Sub

    Private Function DayCheckBoxes() As CheckBox()
        Return {chkDia0, chkDia1, chkDia2, chkDia3, chkDia4, chkDia5, chkDia6}
    End Function
#End Region

End Class
End Namespace
