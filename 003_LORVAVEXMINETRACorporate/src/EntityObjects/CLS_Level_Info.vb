' Carries one level record as plain properties over private fields, with no validation, conversion
' or other logic. The nested FieldName class holds column-name strings for six of the eight
' properties, so code that maps records can name a column by constant instead of by literal.
' ProjectId and ProjectName have no such constant.
Imports System

Namespace EntityObjects

    Public Class CLS_Level_Info

#Region " Private Members "
#Region " Attributes Names "
        ''' <summary>
        ''' Constant names do not always match their strings: Id maps to CVE_ENC and LevelAlias to
        ''' ALIAS, so renaming a property leaves the column it pairs with unchanged.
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

#Region " Attributes "
        ''' <summary>
        ''' Id is the only numeric field, so an unset instance reads 0 here while each unset string
        ''' property reads Nothing.
        ''' </summary>
        Private _Id As Int32
        Private _Level As String
        Private _LevelParent As String
        Private _LevelSum As String
        Private _Clave As String
        Private _ProjectId As String
        Private _ProjectName As String
        Private _LevelAlias As String
#End Region
#End Region

#Region " Public Properties "
        Public Property Id() As Int32
            Get
                Return _Id
            End Get
            Set(ByVal Value As Int32)
                _Id = Value
            End Set
        End Property

        Public Property Level() As String
            Get
                Return _Level
            End Get
            Set(ByVal value As String)
                _Level = value
            End Set
        End Property

        Public Property LevelParent() As String
            Get
                Return _LevelParent
            End Get
            Set(ByVal Value As String)
                _LevelParent = Value
            End Set
        End Property

        Public Property LevelSum() As String
            Get
                Return _LevelSum
            End Get
            Set(ByVal Value As String)
                _LevelSum = Value
            End Set
        End Property

        Public Property Clave() As String
            Get
                Return _Clave
            End Get
            Set(ByVal Value As String)
                _Clave = Value
            End Set
        End Property

        ''' <summary>
        ''' Typed String, unlike the Int32 Id, and, like ProjectName, absent from the FieldName
        ''' constants.
        ''' </summary>
        Public Property ProjectId() As String
            Get
                Return _ProjectId
            End Get
            Set(ByVal Value As String)
                _ProjectId = Value
            End Set
        End Property

        Public Property ProjectName() As String
            Get
                Return _ProjectName
            End Get
            Set(ByVal Value As String)
                _ProjectName = Value
            End Set
        End Property

        Public Property LevelAlias() As String
            Get
                Return _LevelAlias
            End Get
            Set(ByVal Value As String)
                _LevelAlias = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
