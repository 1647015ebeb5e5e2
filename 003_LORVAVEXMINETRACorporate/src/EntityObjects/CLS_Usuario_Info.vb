' Extends CLS_USUARIO with a Dias property that reads and writes the inherited m_DIAS field
' directly, without conversion.
Namespace EntityObjects

    Public Class CLS_Usuario_Info
        Inherits LORVAVEX.PROCNASA.Classes.CLS_USUARIO

        Public Property Dias() As String
            Get
                Return m_DIAS
            End Get
            Set(ByVal value As String)
                m_DIAS = value
            End Set
        End Property

    End Class

End Namespace
