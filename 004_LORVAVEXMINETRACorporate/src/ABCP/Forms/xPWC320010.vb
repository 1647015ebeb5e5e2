Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Selección de varios grupos para un usuario. Recibe los grupos actuales en GroupNames y
''' GroupsIds y, al aceptar, deja en ellos los grupos marcados. Cerrar sin aceptar los deja igual.
''' </summary>
Public Class xPWC320010

    ''' <summary>
    ''' Claves (GROUP_NAME) de los grupos del usuario.
    ''' </summary>
    Public Property GroupNames As List(Of String)

    ''' <summary>
    ''' IDs de los grupos del usuario, en el mismo orden que GroupNames.
    ''' </summary>
    Public Property GroupsIds As List(Of Integer)

    Private dtGroups As DataTable

#Region "Events"
    Private Sub xPWC320010_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name

                Try
                    LoadGroups()
                Catch ex As Exception
                    MessageBox.Show($"xPWC320010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    Private Sub AcceptBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AcceptBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                ' Moving the focus off the grid posts a pending check mark.
                RibbonControl.Focus()

                Dim Names As New List(Of String)
                Dim Ids As New List(Of Integer)

                If dtGroups IsNot Nothing Then
                    For Each Row As DataRow In dtGroups.Rows
                        If Not IsDBNull(Row("Select")) AndAlso CBool(Row("Select")) Then
                            Names.Add(Row("GROUP_NAME").ToString.Trim)
                            Ids.Add(CInt(Row("ID")))
                        End If
                    Next
                End If

                If Names.Count = 0 Then
                    MessageBox.Show("Seleccione al menos un grupo para el usuario.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                GroupNames = Names
                GroupsIds = Ids

                DialogResult = DialogResult.OK
                Me.Close()
            Catch ex As Exception
                MessageBox.Show($"AcceptBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Carga los grupos de la base corporativa y marca los que el usuario ya tiene. Se compara por
    ''' clave; los IDs solo se usan cuando no llegó ninguna clave.
    ''' </summary>
    Private Sub LoadGroups()
        Try
            dtGroups = CLS_Grupo_BAL.GetAllInTable()
            If dtGroups Is Nothing Then dtGroups = New DataTable

            ' "Select" is the grid's CheckBoxSelectorField, so the row check marks live here.
            If Not dtGroups.Columns.Contains("Select") Then
                dtGroups.Columns.Add("Select", GetType(Boolean))
            End If

            Dim UseNames As Boolean = GroupNames IsNot Nothing AndAlso GroupNames.Count > 0

            For Each Row As DataRow In dtGroups.Rows
                Dim Selected As Boolean = False
                If UseNames Then
                    Dim Name As String = Row("GROUP_NAME").ToString.Trim
                    Selected = GroupNames.Exists(Function(x) String.Equals(If(x, "").Trim, Name, StringComparison.OrdinalIgnoreCase))
                ElseIf GroupsIds IsNot Nothing AndAlso Not IsDBNull(Row("ID")) Then
                    Selected = GroupsIds.Contains(CInt(Row("ID")))
                End If
                Row("Select") = Selected
            Next
            dtGroups.AcceptChanges()

            GroupsGridControl.DataSource = dtGroups
        Catch ex As Exception
            Throw New Exception($"LoadGroups: {ex.Message}")
        End Try
    End Sub
#End Region

End Class
End Namespace
