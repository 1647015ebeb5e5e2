Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Alta y edición de un puesto (dbTABPUESS de la base corporativa). Sin PositionCodeParm el
''' formulario da de alta un puesto nuevo; con él edita el puesto indicado. xPWC170011 es la misma
''' ventana para los grupos: cambia sus textos y los métodos Protected Overridable de lectura y guardado.
''' </summary>
Public Class xPWC120011

    ''' <summary>
    ''' Puesto a editar: el ID del puesto (la lista de puestos lo pasa así) o su clave CVEPUESS (la
    ''' configuración de usuarios pasa el puesto seleccionado). Vacío da de alta un puesto nuevo.
    ''' </summary>
    Public Property PositionCodeParm As String

    ''' <summary>El puesto (CLS_PUESTO, o CLS_GROUP en xPWC170011) que se edita; Nothing en un alta.</summary>
    Private Element As Object
    Private OriginalNivel As Integer = 99
    Private Schedule As ScheduleFields

    ''' <summary>
    ''' El elemento en los mensajes ("puesto") y en los de error ("Puesto"), y la columna de su clave en
    ''' GetAllInTable.
    ''' </summary>
    Protected Noun As String = "puesto"
    Protected ErrorName As String = "Puesto"
    Protected KeyColumn As String = "CVEPUESS"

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

                    LoadElement()
                Catch ex As Exception
                    MessageBox.Show($"{Name}_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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

                If SaveElement() Then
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
    Private Sub LoadElement()
        Try
            Element = Nothing
            ClaveTextEdit.Properties.ReadOnly = False

            If String.IsNullOrWhiteSpace(PositionCodeParm) Then Exit Sub

            Dim Row As DataRow = FindRow(PositionCodeParm.Trim)
            If Row Is Nothing Then
                MessageBox.Show($"No existe el {Noun} [{PositionCodeParm.Trim}], puede darlo de alta.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Element = ReadElement(Row)
            If Element Is Nothing Then
                Throw New Exception($"No fue posible leer el {Noun} [{Row(KeyColumn)}].")
            End If

            ' The key links the users to the position (or group) and is the one Update matches, so
            ' it can't be changed once saved.
            ClaveTextEdit.Text = Element.Clave
            ClaveTextEdit.Properties.ReadOnly = True
            DescripcionTextEdit.Text = Element.Descripcion
            OriginalNivel = Element.Nivel
            AdministradorCheckEdit.Checked = (Element.Nivel = 1)

            Schedule.Show(Element)
        Catch ex As Exception
            Throw New Exception($"Load{ErrorName}: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Inserta o actualiza el puesto en la base corporativa y lo replica en los proyectos donde
    ''' hay usuarios con este puesto. Regresa True cuando el puesto quedó guardado.
    ''' </summary>
    Private Function SaveElement() As Boolean
        Dim IsNew As Boolean = (Element Is Nothing)
        Dim Result As Integer
        Try
            Dim Data As Object = If(IsNew, NewElement(), Element)

            With Data
                If IsNew Then .Clave = ClaveTextEdit.Text.Trim
                .Descripcion = DescripcionTextEdit.Text.Trim
                ' Level 1 marks an administrator position; any other stored level is kept.
                .Nivel = If(AdministradorCheckEdit.Checked, 1, If(OriginalNivel = 1, 99, OriginalNivel))
            End With
            Schedule.Read(Data)

            If IsNew Then
                Data.ID = InsertElement(Data)
                Result = Data.ID
            Else
                Result = UpdateElement(Data)
            End If

            If Result <= 0 Then Return False

            Element = Data
            OriginalNivel = Data.Nivel

            If Not ReplicateElement(Data.Clave) Then
                MessageBox.Show($"El {Noun} fue guardado, pero no fue posible actualizarlo en todos los proyectos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return True
        Catch ex As Exception
            Throw New Exception($"Save{ErrorName}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Renglón del puesto en dbTABPUESS (columnas ID, CVEPUESS, DESPUESS): primero por ID cuando el
    ''' código es numérico, después por clave sin distinguir mayúsculas.
    ''' </summary>
    Private Function FindRow(Code As String) As DataRow
        Try
            Dim Table As DataTable = GetAllInTable()
            If Table Is Nothing Then Return Nothing

            Dim Id As Integer
            If Integer.TryParse(Code, Id) Then
                For Each Row As DataRow In Table.Rows
                    If Not IsDBNull(Row("ID")) AndAlso CInt(Row("ID")) = Id Then Return Row
                Next
            End If

            For Each Row As DataRow In Table.Rows
                If String.Equals(Row(KeyColumn).ToString.Trim, Code, StringComparison.OrdinalIgnoreCase) Then Return Row
            Next

            Return Nothing
        Catch ex As Exception
            Throw New Exception($"Find{ErrorName}Row: {ex.Message}")
        End Try
    End Function

    ''' <summary>Los puestos de la base corporativa (columnas ID, CVEPUESS, DESPUESS).</summary>
    Protected Overridable Function GetAllInTable() As DataTable
        Return CLS_Puesto_BAL.GetAllInTable()
    End Function

    ''' <summary>El puesto del renglón, leído con todos sus campos de horario (ID es su CVE_ENC).</summary>
    Protected Overridable Function ReadElement(Row As DataRow) As Object
        Return CLS_Puesto_BAL.GetPuestoByClave(CStr(Row("CVEPUESS")))
    End Function

    Protected Overridable Function NewElement() As Object
        Return New CLS_PUESTO
    End Function

    ''' <summary>Da de alta el elemento y regresa su ID.</summary>
    Protected Overridable Function InsertElement(Data As Object) As Integer
        Return CLS_Puesto_BAL.Insert(Data)
    End Function

    ''' <summary>Update matches CVEPUESS and returns the ID of the object it was given.</summary>
    Protected Overridable Function UpdateElement(Data As Object) As Integer
        Return CLS_Puesto_BAL.Update(Data)
    End Function

    ''' <summary>The projects whose users hold this position get the new data in their password databases.</summary>
    Protected Overridable Function ReplicateElement(Clave As String) As Boolean
        Return CLS_ProjectPermit_BAL.ReplicatePuesto(Clave)
    End Function
#End Region

#Region "Procedures"
    Private Function ValidaCampos_() As Boolean
        If ClaveTextEdit.Text.Trim = "" Then
            MessageBox.Show($"Especifique la clave del {Noun}", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        ElseIf DescripcionTextEdit.Text.Trim = "" Then
            MessageBox.Show($"Especifique la descripción del {Noun}", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DescripcionTextEdit.Focus()
            Return False
        ElseIf cmbDiaIni.SelectedIndex > cmbDiaFin.SelectedIndex Then
            MessageBox.Show("El día inicial no puede ser mayor que el día final", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbDiaIni.Focus()
            Return False
        ElseIf Element Is Nothing AndAlso FindRow(ClaveTextEdit.Text.Trim) IsNot Nothing Then
            ' Keys must be unique: the users are linked to the position (or group) by its key.
            MessageBox.Show($"Ya existe un {Noun} con la clave [{ClaveTextEdit.Text.Trim}]", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ClaveTextEdit.Focus()
            Return False
        End If
        Return True
    End Function
#End Region

End Class
End Namespace
