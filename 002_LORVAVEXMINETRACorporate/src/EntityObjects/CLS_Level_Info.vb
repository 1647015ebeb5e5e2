Namespace EntityObjects
Public Class CLS_Level_Info

#Region "Private Members"
    ''' <summary>
    ''' Maps each property to its column name. ProjectId and ProjectName have no column constant
    ''' here.
    ''' </summary>
    Public Class FieldName
        Public Const Id As String = "CVE_ENC"
        Public Const Level As String = "LEVEL"
        Public Const LevelParent As String = "LEVEL_PARENT"
        Public Const LevelSum As String = "LEVEL_SUM"
        Public Const Clave As String = "CLAVE"
        Public Const LevelAlias As String = "ALIAS"
    End Class
#End Region

    Sub New()
    End Sub


#Region "Propiedades"

    Public Property Id As Integer
    Public Property Level As String
    Public Property LevelParent As String
    Public Property LevelSum As String
    Public Property Clave As String
    Public Property ProjectId As String
    Public Property ProjectName As String
    Public Property LevelAlias As String
#End Region

End Class
End Namespace
