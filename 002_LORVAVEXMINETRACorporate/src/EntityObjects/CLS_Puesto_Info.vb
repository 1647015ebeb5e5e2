Imports LORVAVEX.PROCNASA.Classes


Namespace EntityObjects
Public Class CLS_Puesto_Info
    Inherits CLS_PUESTO

    ''' <summary>
    ''' Backed by m_DIAS, which is declared outside this class.
    ''' </summary>
    Public Property Dias As String
        Get
            Return m_DIAS
        End Get
        Set(value As String)
            m_DIAS = value
        End Set
    End Property

End Class
End Namespace
