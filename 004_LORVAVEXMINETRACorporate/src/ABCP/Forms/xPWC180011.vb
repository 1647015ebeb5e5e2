Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Resumen de los permisos de un usuario: para cada proyecto de la licencia muestra si el usuario
''' tiene permiso propio, si lo recibe por alguno de sus grupos, si es administrador y si al final
''' tiene acceso. Solo consulta; no cambia nada.
''' </summary>
Public Class xPWC180011

    ''' <summary>
    ''' Iniciales del usuario a consultar.
    ''' </summary>
    Public Property userInitials As String

#Region "Events"
    Private Sub xPWC180011_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name

                Try
                    LoadSummary()
                Catch ex As Exception
                    MessageBox.Show($"xPWC180011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub
#End Region

#Region "Functions"
    Private Sub LoadSummary()
        Try
            Dim Initials As String = If(userInitials, "").Trim
            Dim User = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(Initials)
            If User Is Nothing Then
                Throw New Exception($"No existe el usuario [{Initials}].")
            End If

            UserLabelControl.Text = $"Usuario: {User.Iniciales} - {User.Nombre}"
            If User.GroupsNames IsNot Nothing AndAlso User.GroupsNames.Count > 0 Then
                GroupsLabelControl.Text = $"Grupos: {String.Join(", ", User.GroupsNames)}"
            Else
                GroupsLabelControl.Text = "Grupos: (ninguno)"
            End If

            PermissionsGridControl.DataSource = GetPermissionsTable(User.Iniciales)
        Catch ex As Exception
            Throw New Exception($"LoadSummary: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Un renglón por proyecto de la licencia (dbPROJECTS) con los permisos del usuario.
    ''' </summary>
    Private Function GetPermissionsTable(Initials As String) As DataTable
        Try
            Dim Table As New DataTable("Permisos")
            ' These names must match the grid columns' FieldName values.
            Table.Columns.Add("ProjectKey", GetType(String))
            Table.Columns.Add("ConfigurationName", GetType(String))
            Table.Columns.Add("Direct", GetType(Boolean))
            Table.Columns.Add("ByGroup", GetType(Boolean))
            Table.Columns.Add("Admin", GetType(Boolean))
            Table.Columns.Add("Access", GetType(Boolean))

            Dim Projects = New CLS_Proyecto_BAL().GetProjects(PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)
            If Projects Is Nothing OrElse Projects.Count = 0 Then Return Table

            Dim Permissions As List(Of CLS_ProjectPermission_Info) = New CLS_ProjectPermit_BAL().GetProjectPermissions(Initials)

            For Each Project In Projects
                Dim Key As String = Project.ProjectKey
                Dim Permission As CLS_ProjectPermission_Info = Nothing
                If Permissions IsNot Nothing Then
                    Permission = Permissions.Find(Function(x) String.Equals(x.ProjectKey, Key, StringComparison.OrdinalIgnoreCase))
                End If

                Dim Direct As Boolean = Permission IsNot Nothing AndAlso Permission.Permit
                ' Group grants only: any group of the user with PERMIT = 1 on the project.
                Dim ByGroup As Boolean = CBool(CLS_ProjectPermit_BAL.UserHasPermition(Initials, Key))

                Dim Row As DataRow = Table.NewRow()
                Row("ProjectKey") = Key
                Row("ConfigurationName") = Project.ConfigurationName
                Row("Direct") = Direct
                Row("ByGroup") = ByGroup
                ' An administrator permission is stored with Nivel 1.
                Row("Admin") = Direct AndAlso Permission.Nivel = 1
                Row("Access") = Direct OrElse ByGroup
                Table.Rows.Add(Row)
            Next

            Return Table
        Catch ex As Exception
            Throw New Exception($"GetPermissionsTable: {ex.Message}")
        End Try
    End Function
#End Region

End Class
End Namespace
