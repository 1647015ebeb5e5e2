Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Estuder.Forms
''' <summary>
''' Permisos de menú de un usuario en la base de datos de configuración del proyecto
''' actual ([GLOBAL].CONFIG): una clave de opción de menú por renglón con su permiso. Los permisos se
''' guardan en la tabla dbMENUPERMISOS, que se crea si el proyecto aún no la tiene.
''' </summary>
Public Class xESC120011

#Region "Constantes"
    Private Const SQL_CREATE_TABLE As String = "IF OBJECT_ID('dbo.dbMENUPERMISOS') IS NULL CREATE TABLE [dbo].[dbMENUPERMISOS] ([ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [INICPW] NVARCHAR(50) NULL DEFAULT (''), [MENU_KEY] NVARCHAR(100) NULL DEFAULT (''), [PERMIT] BIT NULL DEFAULT (0), [FHA_CAMBIO] DATETIME NULL DEFAULT (GETDATE()))"

#End Region 'Constantes

#Region "Variables"
    Private dtPermisos As DataTable

#End Region 'Variables

#Region "Propiedades"
    ''' <summary>
    ''' Iniciales del usuario cuyos permisos se editan.
    ''' </summary>
    Public Property suggestedUser As String

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    Private Sub xESC120011_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            UserValueLabelControl.Text = If(suggestedUser, String.Empty)
            LoadPermissions()
        Catch ex As Exception
            MessageBox.Show($"xESC120011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub SaveSimpleButton_Click(sender As Object, e As EventArgs) Handles SaveSimpleButton.Click
        Try
            MenuDataGridView.EndEdit()
            SavePermissions()
            MessageBox.Show("Los permisos de menú han sido guardados.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadPermissions()
        Catch ex As Exception
            MessageBox.Show($"SaveSimpleButton_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub CloseSimpleButton_Click(sender As Object, e As EventArgs) Handles CloseSimpleButton.Click
        Me.Close()
    End Sub

#End Region 'Eventos

#Region "Métodos privados"
    ''' <summary>
    ''' Lee los permisos de menú del usuario.
    ''' </summary>
    Private Sub LoadPermissions()
        Try
            Dim cs As String = [GLOBAL].CONFIG.EstuderConnectionString
            SqlHelper.ExecuteNonQuery(SQL_CREATE_TABLE, cs)
            Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT MENU_KEY, PERMIT FROM dbMENUPERMISOS WHERE INICPW = @INICPW", cs,
                                                             New SqlParameter("@INICPW", If(suggestedUser, String.Empty).Trim))
            dtPermisos = New DataTable("dbMENUPERMISOS")
            dtPermisos.Columns.Add("MENU_KEY", GetType(String)).Caption = "Opción de menú"
            dtPermisos.Columns.Add("PERMIT", GetType(Boolean)).Caption = "Permitido"
            For Each row As DataRow In dt.Rows
                dtPermisos.Rows.Add(CStr(If(IsDBNull(row("MENU_KEY")), "", row("MENU_KEY"))), Not IsDBNull(row("PERMIT")) AndAlso CBool(row("PERMIT")))
            Next
            dtPermisos.AcceptChanges()
            MenuDataGridView.DataSource = dtPermisos
            MenuDataGridView.Columns("MENU_KEY").HeaderText = "Opción de menú"
            MenuDataGridView.Columns("MENU_KEY").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            MenuDataGridView.Columns("PERMIT").HeaderText = "Permitido"
        Catch ex As Exception
            Throw New Exception($"LoadPermissions: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Reemplaza los permisos de menú guardados del usuario con los del grid.
    ''' </summary>
    Private Sub SavePermissions()
        Try
            Dim cs As String = [GLOBAL].CONFIG.EstuderConnectionString
            Dim user As String = If(suggestedUser, String.Empty).Trim
            SqlHelper.ExecuteNonQuery("DELETE FROM dbMENUPERMISOS WHERE INICPW = @INICPW", cs, New SqlParameter("@INICPW", user))
            For Each row As DataRow In dtPermisos.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                Dim key As String = CStr(If(IsDBNull(row("MENU_KEY")), "", row("MENU_KEY"))).Trim
                If key = String.Empty Then Continue For
                SqlHelper.ExecuteNonQuery("INSERT INTO dbMENUPERMISOS (INICPW, MENU_KEY, PERMIT, FHA_CAMBIO) VALUES (@INICPW, @MENU_KEY, @PERMIT, GETDATE())", cs,
                                          New SqlParameter("@INICPW", user), New SqlParameter("@MENU_KEY", key),
                                          New SqlParameter("@PERMIT", Not IsDBNull(row("PERMIT")) AndAlso CBool(row("PERMIT"))))
            Next
        Catch ex As Exception
            Throw New Exception($"SavePermissions: {ex.Message}")
        End Try
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
