Imports LORVAVEX.PROCNASA.Classes

Namespace ABCP.Forms
''' <summary>
''' Los campos del horario de acceso que comparten las ventanas de grupo (xPWC170011) y de puesto (xPWC120011):
''' días del mes, horas, minutos y días de la semana de un CLS_ELEMENTO.
''' </summary>
Friend Class ScheduleFields

    Private ReadOnly DiaIni, DiaFin, HrIni, MinIni, HrFin, MinFin As ComboBox
    Private ReadOnly Days As CheckBox()

    ''' <param name="Days">Las casillas de los días de la semana, de lunes a domingo.</param>
    Public Sub New(DiaIni As ComboBox, DiaFin As ComboBox, HrIni As ComboBox, MinIni As ComboBox, HrFin As ComboBox, MinFin As ComboBox, Days As CheckBox())
        Me.DiaIni = DiaIni : Me.DiaFin = DiaFin : Me.HrIni = HrIni : Me.MinIni = MinIni : Me.HrFin = HrFin : Me.MinFin = MinFin
        Me.Days = Days
        Llena_combo_(DiaIni, 1, 31)
        Llena_combo_(DiaFin, 1, 31)
        Llena_combo_(HrIni, 0, 23)
        Llena_combo_(HrFin, 0, 23)
        Llena_combo_(MinIni, 0, 59)
        Llena_combo_(MinFin, 0, 59)
    End Sub

    ''' <summary>
    ''' Horario por omisión de un elemento nuevo: todo el mes, todo el día, todos los días.
    ''' </summary>
    Public Sub SetDefault()
        DiaIni.SelectedIndex = 0
        DiaFin.SelectedIndex = DiaFin.Items.Count - 1
        HrIni.SelectedIndex = 0
        MinIni.SelectedIndex = 0
        HrFin.SelectedIndex = HrFin.Items.Count - 1
        MinFin.SelectedIndex = MinFin.Items.Count - 1
        For Each chk As CheckBox In Days
            chk.Checked = True
        Next
    End Sub

    Public Sub Show(Element As CLS_ELEMENTO)
        DiaIni.SelectedIndex = Math.Min(Math.Max(Element.DiaInicio, 1), 31) - 1
        DiaFin.SelectedIndex = Math.Min(Math.Max(Element.DiaFin, 1), 31) - 1
        HrIni.SelectedIndex = Math.Min(Math.Max(Element.HoraInicial, 0), 23)
        MinIni.SelectedIndex = Math.Min(Math.Max(Element.MinutoInicial, 0), 59)
        HrFin.SelectedIndex = Math.Min(Math.Max(Element.HoraFinal, 0), 23)
        MinFin.SelectedIndex = Math.Min(Math.Max(Element.MinutoFinal, 0), 59)

        ' DIAS holds one position per weekday, Monday to Sunday; any non-blank character marks the
        ' day as allowed.
        Dim Dias As String = If(Element.Dias, "").PadRight(7)
        For i As Integer = 0 To 6
            Days(i).Checked = (Dias.Substring(i, 1).Trim <> "")
        Next
    End Sub

    ''' <summary>
    ''' Writes the fields into the element; its weekday flags (Lunes ... Domingo) are read from Dias.
    ''' </summary>
    Public Sub Read(Element As CLS_ELEMENTO)
        With Element
            .DiaInicio = DiaIni.SelectedIndex + 1
            .DiaFin = DiaFin.SelectedIndex + 1
            .HoraInicial = HrIni.SelectedIndex
            .MinutoInicial = MinIni.SelectedIndex
            .HoraFinal = HrFin.SelectedIndex
            .MinutoFinal = MinFin.SelectedIndex
            .Dias = String.Concat(Days.Select(Function(chk) If(chk.Checked, "X", " ")))
        End With
    End Sub

    Private Shared Sub Llena_combo_(ByVal cmb As ComboBox, ByVal nini As Integer, ByVal nfin As Integer)
        cmb.Items.Clear()
        For Y As Integer = nini To nfin
            cmb.Items.Add(Y.ToString("00"))
        Next
    End Sub

End Class
End Namespace
