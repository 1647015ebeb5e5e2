' Edits the server, database, user and password values of one DataRow that the caller supplies
' through Registro, and uses dtProjects only as a lookup during save. On load the form shows its
' own name, then copies the four row values into text editors. Save writes the trimmed editor text
' back into that same row, but only when dtProjects holds a row with the same PROJECTID. The test
' button only checks whether the typed server is reachable.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports LORVAVEX.MINETRA.WinForms
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports System.Windows.Forms
Namespace Forms
Public Class xCCP210010
    ''' <summary>
    ''' The property stores the caller's DataRow reference, so saved edits land directly in the
    ''' caller's row and nothing is returned.
    ''' </summary>
    Private _Registro As DataRow
    Private _dtProjects As DataTable

    Public Property Registro() As DataRow
        Get
            Return Me._Registro
        End Get
        Set(ByVal value As DataRow)
            Me._Registro = value
        End Set
    End Property

    Public Property dtProjects() As DataTable
        Get
            Return Me._dtProjects
        End Get
        Set(ByVal value As DataTable)
            Me._dtProjects = value
        End Set
    End Property
    Private Sub xCNC330010_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '---------------------------------------------------------
            '-----------Dipaly Form Name
            '---------------------------------------------------------
            Me.FormNameBarStaticItem.Caption = Me.Name
            ' An exception from LoadData is shown here as a warning, and the form still opens with
            ' whatever editors were already filled.
            Me.LoadData()

        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC330010_Load: {0}", ex.Message), "Información", _
                      MessageBoxButtons.OK, _
                      MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub LoadData()
        ' With no row assigned the editors stay empty, but a later save will then throw on
        ' Registro and report it.
        If Me.Registro IsNot Nothing Then
            ' A DBNull in any of these columns fails the conversion to String, which stops filling
            ' the remaining editors.
            Me.ServerTextEdit.Text = Me.Registro("PASSWORDSERVER")
            Me.DatabaseTextEdit.Text = Me.Registro("PASSWORDDATABASE")
            Me.UserTextEdit.Text = Me.Registro("PASSWORDUSER")
            Me.PasswordTextEdit.Text = Me.Registro("PASSWORDPASSWORD")
        End If
    End Sub
    Private Sub SaveBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            ' The save runs only while bEnableEvents is True; the flag is set back to True after the
            ' save and in the Catch.
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                ' The PROJECTID is quoted into a filter expression, so for example PROJECTID 'P1'
                ' saves only if dtProjects contains 'P1'; otherwise nothing changes and no message
                ' appears.
                If Me.dtProjects.Select(String.Format("PROJECTID = '{0}'", Me.Registro("PROJECTID"))).Length > 0 Then
                    ' Trimming means leading or trailing spaces typed in the editors are never
                    ' stored.
                    Me.Registro("PASSWORDSERVER") = Me.ServerTextEdit.Text.Trim
                    Me.Registro("PASSWORDDATABASE") = Me.DatabaseTextEdit.Text.Trim
                    Me.Registro("PASSWORDUSER") = Me.UserTextEdit.Text.Trim
                    Me.Registro("PASSWORDPASSWORD") = Me.PasswordTextEdit.Text.Trim
                End If
                Me.bEnableEvents = True
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message), "Información", _
                         MessageBoxButtons.OK, _
                         MessageBoxIcon.Warning)
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Changes no data; the flag ends True whether or not an exception occurs.
    ''' </summary>
    Private Sub DeleteBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", _
                          MessageBoxButtons.OK, _
                          MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub


    Private Sub TestConnectionSimpleButton_Click(sender As Object, e As EventArgs) Handles TestConnectionSimpleButton.Click
        ' Only the trimmed server text and the value 5 are passed; the database, user and password
        ' are not used in this check.
        If PROCNASA.DataAccess.SqlHelper.IsHostAvailable(Me.ServerTextEdit.Text.Trim, 5) Then
            MessageBox.Show("Servidor Disponible", "Información", _
                          MessageBoxButtons.OK, _
                          MessageBoxIcon.Information)

        Else
            MessageBox.Show("Servidor No Disponible", "Información", _
                          MessageBoxButtons.OK, _
                          MessageBoxIcon.Warning)
        End If
    End Sub
End Class
End Namespace
