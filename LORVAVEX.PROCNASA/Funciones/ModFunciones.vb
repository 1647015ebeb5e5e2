Imports System.Text
Imports LORVAVEX.PROCNASA.Classes

Namespace Funciones
    ''' <summary>
    ''' Funciones generales: codificación de contraseñas, recorte de textos y ventanas de ayuda
    ''' (F1 y F4). Es un Module dentro del namespace Funciones para que "Funciones.X" no choque con
    ''' la clase Funciones del programa.
    ''' </summary>
    Public Module ModFunciones

#Region "   CONSTANTS"
        ''' <summary>Patrón con el que se combina cada carácter en Codifica_/Decodifica_.</summary>
        Private Const PATRON As String = "Codifica_"
#End Region

#Region "   PASSWORDS"
        ''' <summary>
        ''' Codificación reversible de la contraseña que se guarda en PASET. Cada carácter se
        ''' combina (XOR) con el carácter del patrón en la misma posición (cíclico) y se escribe
        ''' como 4 dígitos hexadecimales. Ejemplo: "ab" → "0022000D". No es cifrado: solo evita
        ''' guardar la contraseña en claro.
        ''' </summary>
        Public Function Codifica_(ByVal s As String) As String
            If String.IsNullOrEmpty(s) Then Return String.Empty
            Dim sb As New StringBuilder(s.Length * 4)
            For i As Integer = 0 To s.Length - 1
                Dim code As Integer = AscW(s(i)) Xor AscW(PATRON(i Mod PATRON.Length))
                sb.Append(code.ToString("X4"))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Inverso de Codifica_. Un texto que no tiene la forma de Codifica_ (longitud no múltiplo
        ''' de 4 o dígitos no hexadecimales) se devuelve sin cambios.
        ''' </summary>
        Public Function Decodifica_(ByVal s As String) As String
            If String.IsNullOrEmpty(s) Then Return String.Empty
            Dim text As String = s.Trim()
            If text.Length Mod 4 <> 0 Then Return s
            Dim sb As New StringBuilder(text.Length \ 4)
            For i As Integer = 0 To (text.Length \ 4) - 1
                Dim code As Integer
                If Not Integer.TryParse(text.Substring(i * 4, 4), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, code) Then Return s
                sb.Append(ChrW(code Xor AscW(PATRON(i Mod PATRON.Length))))
            Next
            Return sb.ToString()
        End Function
#End Region

#Region "   TEXT"
        ''' <summary>
        ''' Recorta el texto a maxLength caracteres y agrega suffix cuando se recortó; el resultado
        ''' incluyendo suffix no pasa de maxLength.
        ''' </summary>
        Public Function StringLimit(ByVal text As String, ByVal maxLength As Integer, ByVal suffix As String) As String
            If text Is Nothing Then Return String.Empty
            If text.Length <= maxLength Then Return text
            Dim tail As String = If(suffix, String.Empty)
            Dim keep As Integer = Math.Max(0, maxLength - tail.Length)
            Return text.Substring(0, keep) & tail
        End Function
#End Region

#Region "   HELP"
        ''' <summary>
        ''' Ayuda (F1) del control o forma que la solicita: abre el archivo de ayuda
        ''' "Ayuda\&lt;Forma&gt;.htm" del directorio de trabajo si existe; si no, muestra la
        ''' descripción de la forma y del control.
        ''' </summary>
        Public Sub ayudaF1_(ByVal sender As Object, ByVal user As CLS_USUARIO)
            Try
                Dim ctrl As Control = TryCast(sender, Control)
                Dim frm As Form = If(TryCast(sender, Form), ctrl?.FindForm())
                Dim formName As String = If(frm IsNot Nothing, frm.Name, String.Empty)
                Dim helpFile As String = IO.Path.Combine(Environment.CurrentDirectory, "Ayuda", formName & ".htm")

                If formName <> "" AndAlso IO.File.Exists(helpFile) Then
                    Help.ShowHelp(frm, helpFile)
                    Exit Sub
                End If

                Dim sb As New StringBuilder
                If frm IsNot Nothing Then sb.AppendLine($"Pantalla: {frm.Text} ({frm.Name})")
                If ctrl IsNot Nothing AndAlso ctrl IsNot frm Then
                    sb.AppendLine($"Campo: {ctrl.Name}")
                    If Not String.IsNullOrEmpty(ctrl.AccessibleDescription) Then sb.AppendLine(ctrl.AccessibleDescription)
                End If
                If user IsNot Nothing Then sb.AppendLine($"Usuario: {user.Iniciales} {user.Nombre}")
                sb.AppendLine("No hay un archivo de ayuda para esta pantalla.")
                MessageBox.Show(frm, sb.ToString(), "Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                Throw New Exception($"ayudaF1_: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Ventana de búsqueda (F4): muestra table con hasta cuatro columnas (nombre, título),
        ''' filtrada al escribir y colocada en el renglón que coincide con searchValue. Devuelve el
        ''' renglón elegido o Nothing si se cancela.
        ''' </summary>
        Public Function ayudaF4x_(ByVal table As DataTable, ByVal searchValue As Object, ByVal title As String,
                                  ByVal col1 As String, ByVal cap1 As String,
                                  ByVal col2 As String, ByVal cap2 As String,
                                  ByVal col3 As String, ByVal cap3 As String,
                                  ByVal col4 As String, ByVal cap4 As String) As DataRow
            Try
                If table Is Nothing Then Return Nothing
                Dim cols As New List(Of KeyValuePair(Of String, String))
                For Each pair In {New KeyValuePair(Of String, String)(col1, cap1), New KeyValuePair(Of String, String)(col2, cap2),
                                  New KeyValuePair(Of String, String)(col3, cap3), New KeyValuePair(Of String, String)(col4, cap4)}
                    If Not String.IsNullOrEmpty(pair.Key) AndAlso table.Columns.Contains(pair.Key) Then cols.Add(pair)
                Next
                Using frm As New FrmAyudaF4(table, cols, If(searchValue Is Nothing OrElse IsDBNull(searchValue), String.Empty, searchValue.ToString()), title)
                    If frm.ShowDialog() = DialogResult.OK Then Return frm.SelectedRow
                End Using
                Return Nothing
            Catch ex As Exception
                Throw New Exception($"ayudaF4x_: {ex.Message}")
            End Try
        End Function
#End Region

    End Module
End Namespace
