Imports LORVAVEX.MINETRA.CoreFoundation.Common
Imports LORVAVEX.MINETRA.WinForms.Chk_Net
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess

Namespace Classes
Public Class CLS_MenuOption
    Inherits WinForms.Common.BaseMenuOptions

#Region "Constructores"
    Public Sub New(MenuOptionKeys As String)
        MyBase.New(MenuOptionKeys)
    End Sub

#End Region 'Constructores


#Region "Métodos públicos"
    ''' <summary>
    ''' Ejecuta la opción correspondiente a la clave recibida.
    ''' </summary>
    Public Overrides Sub PerformOption()
        ' The key is trimmed and upper-cased before matching, so " chk " selects the CHK branch.
        ' Any other key, including an empty one, throws with the normalized key in the message.
        Select Case Me.OptionKeys.Trim.ToUpper
            Case "CHK"
                Me.ExecuteCHK()
            Case "CHK_NET"
                Me.PerformChkNet()
            Case Else
                Throw New Exception($"No existe la opción ""{Me.OptionKeys.Trim.ToUpper}"".")
        End Select
    End Sub

#End Region 'Métodos públicos


#Region "Métodos privados"
    ''' <summary>
    ''' Ejecuta la opción CHK.
    ''' </summary>
    Private Sub ExecuteCHK()
        Try
            ' Only a super user gets past this check. Anyone else sees a warning naming their user
            ' and returns before any database work starts.
            If Not PROCNASA.GLOBAL.gUsuario.IsSuperUser Then
                MessageBox.Show($"El usuario ""{PROCNASA.GLOBAL.gUsuario.Nombre}"" no tiene permiso para realizar esta acción.{Environment.NewLine}Solo un usuario super administrador puede ejecutar el proceso de verificación de tablas de TorsaVex.",
                                "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Answering No ends the method silently, with no message and no database call.
            If MessageBox.Show($"Con este proceso creará la estructura de las tablas que usa TorsaVex. El proceso puede tardar un par de minutos. ¿Confirma que desea ejecutar el proceso de verificación de tablas?",
                               "Verificación de tablas", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                Dim proy_Bal As New BusinessLayer.CLS_Proyecto_BAL
                ' The verification runs against the DbMinetra connection string that the startup
                ' code built into CONFIG_CORP.
                proy_Bal.VerifyDbMinetra(PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

                MessageBox.Show($"Proceso de verificación terminada correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Failures in CHK are shown here and not rethrown, so PerformOption's caller never
            ' sees them.
            MessageBox.Show($"ExecuteCHK: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub PerformChkNet()
        Try
            Using xForm As New Forms.xCNM100011
                xForm.ShowDialog()
            End Using
        Catch ex As Exception
            ' Unlike CHK, a failure in the CHK_NET dialog is rethrown as a new exception carrying
            ' only the prefixed message, so it reaches PerformOption's caller.
            Throw New Exception($"PerformChkNet: {ex.Message}")
        End Try
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
