Imports System.Data.SqlClient

Namespace Classes
    ''' <summary>
    ''' Base de usuario, grupo y puesto: identificador, nivel de permisos y horario de acceso
    ''' (días del mes, días de la semana y horas). También reúne la lectura de renglones y la
    ''' elección de base de datos que comparten sus clases derivadas.
    ''' </summary>
    Public Class CLS_ELEMENTO

#Region "   MEMBERS"
        ''' <summary>Días de la semana permitidos, por posición de lunes a domingo.</summary>
        Protected m_DIAS As String = String.Empty
#End Region

#Region "   PROPERTIES"
        Public Property ID As Integer
        ''' <summary>Nivel de permisos (1 = administrador, 99 = ninguno).</summary>
        Public Property Nivel As Integer = 99
        Public Property DiaInicio As Integer = 1
        Public Property DiaFin As Integer = 31
        Public Property Dias As String
            Get
                Return m_DIAS
            End Get
            Set(value As String)
                m_DIAS = value
            End Set
        End Property
        Public Property HoraInicial As Integer
        Public Property MinutoInicial As Integer
        Public Property HoraFinal As Integer = 23
        Public Property MinutoFinal As Integer = 59
        ''' <summary>Los días de la semana se guardan en Dias (posición 1 = lunes ... 7 = domingo).</summary>
        Public Property Lunes As Boolean
            Get
                Return GetDia(1)
            End Get
            Set(value As Boolean)
                SetDia(1, value)
            End Set
        End Property
        Public Property Martes As Boolean
            Get
                Return GetDia(2)
            End Get
            Set(value As Boolean)
                SetDia(2, value)
            End Set
        End Property
        Public Property Miercoles As Boolean
            Get
                Return GetDia(3)
            End Get
            Set(value As Boolean)
                SetDia(3, value)
            End Set
        End Property
        Public Property Jueves As Boolean
            Get
                Return GetDia(4)
            End Get
            Set(value As Boolean)
                SetDia(4, value)
            End Set
        End Property
        Public Property Viernes As Boolean
            Get
                Return GetDia(5)
            End Get
            Set(value As Boolean)
                SetDia(5, value)
            End Set
        End Property
        Public Property Sabado As Boolean
            Get
                Return GetDia(6)
            End Get
            Set(value As Boolean)
                SetDia(6, value)
            End Set
        End Property
        Public Property Domingo As Boolean
            Get
                Return GetDia(7)
            End Get
            Set(value As Boolean)
                SetDia(7, value)
            End Set
        End Property
#End Region

#Region "   DAYS"
        ''' <summary>True cuando la posición del día en Dias no está en blanco.</summary>
        Private Function GetDia(ByVal position As Integer) As Boolean
            Return Trim(Mid(If(m_DIAS, String.Empty), position, 1)) <> ""
        End Function

        ''' <summary>Marca ("X") o desmarca (" ") la posición del día en Dias; la deja igual si ya vale eso.</summary>
        Private Sub SetDia(ByVal position As Integer, ByVal value As Boolean)
            If GetDia(position) = value Then Exit Sub
            Dim days As Char() = If(m_DIAS, String.Empty).PadRight(7).ToCharArray()
            days(position - 1) = If(value, "X"c, " "c)
            m_DIAS = New String(days)
        End Sub
#End Region

#Region "   DATABASE CHOICE"
        ''' <summary>Cadena de conexión de la base de datos central.</summary>
        Friend Shared ReadOnly Property DbMinetraConnectionString As String
            Get
                Return [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
            End Get
        End Property

        ''' <summary>Cadena de conexión de la base de datos de passwords del proyecto actual.</summary>
        Friend Shared ReadOnly Property DbPassConnectionString As String
            Get
                Return [GLOBAL].CONFIG.PassConnectionString
            End Get
        End Property

        ''' <summary>
        ''' Base de datos de los métodos terminados en "_": la central cuando
        ''' la bandera LoadFromDbMinetra de GLOBAL es True, si no la de passwords del proyecto.
        ''' </summary>
        Friend Shared ReadOnly Property CurrentConnectionString As String
            Get
                Return If([GLOBAL].LoadFromDbMinetra, DbMinetraConnectionString, DbPassConnectionString)
            End Get
        End Property

        ''' <summary>Columna llave de las tablas: CVE_ENC en la central, ID en la de passwords.</summary>
        Friend Shared ReadOnly Property CurrentKeyColumn As String
            Get
                Return If([GLOBAL].LoadFromDbMinetra, "CVE_ENC", "ID")
            End Get
        End Property
#End Region

#Region "   ROW HELPERS"
        ''' <summary>Lee el identificador y el horario de un renglón (llave ID o CVE_ENC).</summary>
        Protected Sub LoadElemento(ByVal row As DataRow)
            Dim idColumn As String = If(row.Table.Columns.Contains("ID"), "ID", "CVE_ENC")
            Me.ID = GetInt(row, idColumn, 0)
            Me.Nivel = GetInt(row, "NIVEL", 99)
            Me.DiaInicio = GetInt(row, "DIAINI", 1)
            Me.DiaFin = GetInt(row, "DIAFIN", 31)
            If HasValue(row, "HORAINI") Then
                Me.HoraInicial = Convert.ToDateTime(row("HORAINI")).Hour
                Me.MinutoInicial = Convert.ToDateTime(row("HORAINI")).Minute
            End If
            If HasValue(row, "HORAFIN") Then
                Me.HoraFinal = Convert.ToDateTime(row("HORAFIN")).Hour
                Me.MinutoFinal = Convert.ToDateTime(row("HORAFIN")).Minute
            End If
            ' Los días de la semana (Lunes ... Domingo) se leen de estas posiciones.
            m_DIAS = If(HasValue(row, "DIAS"), CStr(row("DIAS")), "       ")
        End Sub

        ''' <summary>Parámetros del horario: @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN.</summary>
        Protected Function ScheduleParameters() As List(Of SqlParameter)
            Return New List(Of SqlParameter) From {
                New SqlParameter("@NIVEL", Me.Nivel),
                New SqlParameter("@DIAINI", Me.DiaInicio),
                New SqlParameter("@DIAFIN", Me.DiaFin),
                New SqlParameter("@DIAS", If(m_DIAS, String.Empty)),
                New SqlParameter("@HORAINI", SqlDbType.DateTime) With {.Value = New DateTime(1900, 1, 1, Me.HoraInicial, Me.MinutoInicial, 0)},
                New SqlParameter("@HORAFIN", SqlDbType.DateTime) With {.Value = New DateTime(1900, 1, 1, Me.HoraFinal, Me.MinutoFinal, 0)}}
        End Function

        Friend Shared Function HasValue(ByVal row As DataRow, ByVal column As String) As Boolean
            Return row.Table.Columns.Contains(column) AndAlso Not IsDBNull(row(column))
        End Function

        Friend Shared Function GetString(ByVal row As DataRow, ByVal column As String) As String
            Return If(HasValue(row, column), row(column).ToString().Trim(), String.Empty)
        End Function

        Friend Shared Function GetInt(ByVal row As DataRow, ByVal column As String, ByVal defaultValue As Integer) As Integer
            If Not HasValue(row, column) Then Return defaultValue
            Dim text As String = row(column).ToString().Trim()
            If text = "" Then Return defaultValue
            If TypeOf row(column) Is Boolean Then Return If(CBool(row(column)), 1, 0)
            Return CInt(Convert.ToDecimal(row(column)))
        End Function

        Friend Shared Function GetBool(ByVal row As DataRow, ByVal column As String) As Boolean
            If Not HasValue(row, column) Then Return False
            If TypeOf row(column) Is Boolean Then Return CBool(row(column))
            Dim text As String = row(column).ToString().Trim()
            Return text = "1" OrElse String.Compare(text, "True", True) = 0
        End Function

        ''' <summary>Primer renglón de la consulta o Nothing.</summary>
        Friend Shared Function FirstRow(ByVal sql As String, ByVal connectionString As String, ByVal ParamArray parameters As SqlParameter()) As DataRow
            Dim dt As DataTable = DataAccess.SqlHelper.ExecuteDatatable(sql, connectionString, parameters)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Rows(0)
            Return Nothing
        End Function

        ''' <summary>Identificador devuelto por SELECT SCOPE_IDENTITY() (0 si no hay).</summary>
        Friend Shared Function ToId(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            Return CInt(Convert.ToDecimal(value))
        End Function
#End Region

    End Class
End Namespace
