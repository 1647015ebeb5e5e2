Namespace Classes
''' <summary>
''' Funciones utilizadas por TorsaVex.
''' </summary>
Public Class Funciones

    ''' <summary>
    ''' Verifica si se puede hacer una conexión a la base de datos.
    ''' </summary>
    ''' <param name="ConnectionString">Cadena de conexión a verificar.</param>
    ''' <returns>Valor verdadero si se puede hacer la conexión, falso en caso contrario.</returns>
    Public Shared Function VerifyDatabaseConnection(ConnectionString As String) As Boolean
        Try
            Using SplashScreen As New DevExpress.XtraSplashScreen.SplashScreenManager(Nothing, GetType(WinForms.WaitForm1), True, False)
                SplashScreen.ShowWaitForm()
                SplashScreen.SetWaitFormCaption("Espere un momento")
                SplashScreen.SetWaitFormDescription("Verificando conexión...")

                Return PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(ConnectionString)
            End Using
        Catch ex As Exception
            Throw New Exception($"VerifyDatabaseConnection: {ex.Message}")
        End Try
    End Function

    Public Shared Sub CloseChildForms(Form As Form)
        Try
            If Form.MdiChildren IsNot Nothing AndAlso Form.MdiChildren.Count > 0 Then
                For Each form_ As Form In Form.MdiChildren
                    form_.Close()
                Next
            End If
        Catch ex As Exception
            Throw New Exception($"CloseChildForms: {ex.Message}")
        End Try
    End Sub
End Class
End Namespace
