' Stand-in for DevExpress.XtraSplashScreen and DevExpress.XtraWaitForm (wait form shown by a splash-screen manager): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraWaitForm

    ''' <summary>Ventana de espera: formulario sin bordes; la derivada muestra título y descripción.</summary>
    Public Class WaitForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
        End Sub

        Public Overridable Sub SetCaption(ByVal caption As String)
        End Sub

        Public Overridable Sub SetDescription(ByVal description As String)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraSplashScreen

    ''' <summary>
    ''' Muestra una ventana de espera sin bloquear al que llama (no modal, en el mismo hilo: se repinta
    ''' en cada cambio de título o descripción). El dueño puede ser Nothing. Nunca lanza errores:
    ''' las llamadas sin ventana abierta no hacen nada.
    ''' </summary>
    Public Class SplashScreenManager
        Inherits Component

        Private ReadOnly _owner As Control
        Private ReadOnly _waitFormType As Type
        Private _form As Form

        Public Sub New(ByVal owner As Control, ByVal waitFormType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean)
            _owner = owner
            _waitFormType = waitFormType
        End Sub

        Public Sub New(ByVal owner As Control, ByVal waitFormType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean, ByVal parentType As Type)
            Me.New(owner, waitFormType, useFadeIn, useFadeOut)
        End Sub

        ''' <summary>True mientras la ventana de espera está abierta.</summary>
        Public ReadOnly Property IsSplashFormVisible As Boolean
            Get
                Return _form IsNot Nothing AndAlso Not _form.IsDisposed AndAlso _form.Visible
            End Get
        End Property

        ''' <summary>Abre la ventana de espera del tipo indicado (o una genérica) sin bloquear.</summary>
        Public Sub ShowWaitForm()
            Try
                If IsSplashFormVisible Then Exit Sub
                _form = CrearVentana()
                _form.ShowInTaskbar = False
                Dim duenio As Form = If(_owner IsNot Nothing, _owner.FindForm(), Nothing)
                If duenio IsNot Nothing AndAlso duenio.Visible Then
                    _form.StartPosition = FormStartPosition.Manual
                    Dim limites As Rectangle = duenio.Bounds
                    _form.Location = New Point(limites.Left + (limites.Width - _form.Width) \ 2, limites.Top + (limites.Height - _form.Height) \ 2)
                    _form.Show(duenio)
                Else
                    _form.TopMost = True
                    _form.Show()
                End If
                _form.Refresh()
            Catch ex As Exception
                ' La ventana de espera es sólo informativa: un fallo al mostrarla no detiene el proceso.
                Trace.WriteLine(String.Format("ShowWaitForm: {0}", ex.Message))
            End Try
        End Sub

        Private Function CrearVentana() As Form
            If _waitFormType IsNot Nothing AndAlso GetType(Form).IsAssignableFrom(_waitFormType) Then
                Return DirectCast(Activator.CreateInstance(_waitFormType), Form)
            End If
            Return New DevExpress.XtraWaitForm.WaitForm With {.ClientSize = New Size(270, 66), .Text = "Espere un momento"}
        End Function

        Public Sub SetWaitFormCaption(ByVal caption As String)
            Try
                If _form Is Nothing OrElse _form.IsDisposed Then Exit Sub
                Dim espera As DevExpress.XtraWaitForm.WaitForm = TryCast(_form, DevExpress.XtraWaitForm.WaitForm)
                If espera IsNot Nothing Then espera.SetCaption(caption) Else _form.Text = caption
                _form.Refresh()
            Catch ex As Exception
                Trace.WriteLine(String.Format("SetWaitFormCaption: {0}", ex.Message))
            End Try
        End Sub

        Public Sub SetWaitFormDescription(ByVal description As String)
            Try
                If _form Is Nothing OrElse _form.IsDisposed Then Exit Sub
                Dim espera As DevExpress.XtraWaitForm.WaitForm = TryCast(_form, DevExpress.XtraWaitForm.WaitForm)
                If espera IsNot Nothing Then espera.SetDescription(description)
                _form.Refresh()
            Catch ex As Exception
                Trace.WriteLine(String.Format("SetWaitFormDescription: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>Cierra la ventana de espera si está abierta.</summary>
        Public Sub CloseWaitForm()
            Try
                If _form Is Nothing Then Exit Sub
                Dim ventana As Form = _form
                _form = Nothing
                If Not ventana.IsDisposed Then
                    ventana.Close()
                    ventana.Dispose()
                End If
            Catch ex As Exception
                Trace.WriteLine(String.Format("CloseWaitForm: {0}", ex.Message))
            End Try
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then CloseWaitForm()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
