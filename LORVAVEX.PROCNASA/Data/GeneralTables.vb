Namespace Data
    ''' <summary>
    ''' Tablas tipadas de avance de los procesos largos: ProgressTable (un renglón con mínimo,
    ''' máximo, valor y mensaje) y StepProgressTable (un renglón por paso).
    ''' </summary>
    Public Class GeneralTables

#Region "   ProgressTable"
        ''' <summary>Avance de una operación: Minimum, Maximum, Value y Message.</summary>
        Public Class ProgressTableDataTable
            Inherits DataTable

            Public Sub New()
                ' Sets the table name; the columns have no defaults, so a new row holds DBNull
                ' until each property is set.
                MyBase.New("ProgressTable")
                Me.Columns.Add("Minimum", GetType(Integer))
                Me.Columns.Add("Maximum", GetType(Integer))
                Me.Columns.Add("Value", GetType(Integer))
                Me.Columns.Add("Message", GetType(String))
            End Sub

            ''' <summary>
            ''' The cast works because NewRow builds rows through the NewRowFromBuilder override.
            ''' The row is not part of Rows until Rows.Add is called.
            ''' </summary>
            Public Function NewProgressTableRow() As ProgressTableRow
                Return CType(Me.NewRow(), ProgressTableRow)
            End Function

            ''' <summary>
            ''' DataTable calls this whenever it creates a row, which makes every row of this table
            ''' a ProgressTableRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ProgressTableRow(builder)
            End Function

            ''' <summary>
            ''' Has to name the same class as NewRowFromBuilder, so any typed row arrays the
            ''' DataTable builds match the rows it makes.
            ''' </summary>
            Protected Overrides Function GetRowType() As Type
                Return GetType(ProgressTableRow)
            End Function

            ''' <summary>
            ''' Clone and Copy use this, so copies keep the typed table and its typed rows.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New ProgressTableDataTable()
            End Function
        End Class

        Public Class ProgressTableRow
            Inherits DataRow

            ''' <summary>
            ''' Friend, so rows come only from the table's row builder, never from outside code.
            ''' </summary>
            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property Minimum As Integer
                Get
                    ' DBNull reads as 0, so an unset row gives Minimum 0 instead of throwing an
                    ' invalid cast.
                    Return If(IsDBNull(Me("Minimum")), 0, CInt(Me("Minimum")))
                End Get
                Set(value As Integer)
                    Me("Minimum") = value
                End Set
            End Property

            Public Property Maximum As Integer
                Get
                    Return If(IsDBNull(Me("Maximum")), 0, CInt(Me("Maximum")))
                End Get
                Set(value As Integer)
                    Me("Maximum") = value
                End Set
            End Property

            Public Property Value As Integer
                Get
                    Return If(IsDBNull(Me("Value")), 0, CInt(Me("Value")))
                End Get
                Set(value As Integer)
                    Me("Value") = value
                End Set
            End Property

            Public Property Message As String
                Get
                    ' DBNull reads as an empty string, so callers can show Message without a null
                    ' check.
                    Return If(IsDBNull(Me("Message")), String.Empty, CStr(Me("Message")))
                End Get
                Set(value As String)
                    Me("Message") = value
                End Set
            End Property
        End Class
#End Region

#Region "   StepProgressTable"
        ''' <summary>Un renglón por paso: Step, StepDescription, StepMessage y StepResult.</summary>
        Public Class StepProgressTableDataTable
            Inherits DataTable

            Public Sub New()
                ' Same typed-table pattern as ProgressTableDataTable; the four columns must keep
                ' these names, because the row properties look them up by string.
                MyBase.New("StepProgressTable")
                Me.Columns.Add("Step", GetType(Integer))
                Me.Columns.Add("StepDescription", GetType(String))
                Me.Columns.Add("StepMessage", GetType(String))
                Me.Columns.Add("StepResult", GetType(Boolean))
            End Sub

            Public Function NewStepProgressTableRow() As StepProgressTableRow
                ' Works through the NewRowFromBuilder override below; the row still has to be
                ' added to Rows.
                Return CType(Me.NewRow(), StepProgressTableRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New StepProgressTableRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(StepProgressTableRow)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                ' Keeps Clone and Copy typed as StepProgressTableDataTable.
                Return New StepProgressTableDataTable()
            End Function
        End Class

        Public Class StepProgressTableRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>Número de paso (columna Step).</summary>
            Public Property _Step As Integer
                Get
                    ' Column "Step"; DBNull reads as 0, so a row with no number looks like step 0.
                    Return If(IsDBNull(Me("Step")), 0, CInt(Me("Step")))
                End Get
                Set(value As Integer)
                    Me("Step") = value
                End Set
            End Property

            Public Property StepDescription As String
                Get
                    Return If(IsDBNull(Me("StepDescription")), String.Empty, CStr(Me("StepDescription")))
                End Get
                Set(value As String)
                    Me("StepDescription") = value
                End Set
            End Property

            Public Property StepMessage As String
                Get
                    ' DBNull reads as an empty string.
                    Return If(IsDBNull(Me("StepMessage")), String.Empty, CStr(Me("StepMessage")))
                End Get
                Set(value As String)
                    Me("StepMessage") = value
                End Set
            End Property

            Public Property StepResult As Boolean
                Get
                    ' DBNull reads as False, the same as a stored False; check the column with
                    ' IsDBNull to tell "no result yet" from "failed".
                    Return Not IsDBNull(Me("StepResult")) AndAlso CBool(Me("StepResult"))
                End Get
                Set(value As Boolean)
                    Me("StepResult") = value
                End Set
            End Property
        End Class
#End Region

    End Class
End Namespace
