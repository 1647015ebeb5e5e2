Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace Estuder.BusinessLayer
    ''' <summary>
    ''' Version row of a project's Estuder database (dbPRODUCTINFO, one row). Without a
    ''' connection string the current project's (GLOBAL.CONFIG) is used.
    ''' </summary>
    Public Class CLS_ProductInfo

#Region "Constantes"

        ''' <summary>
        ''' Version of the structure that this library's Estuder and eBook scripts set up; the
        ''' value Save() records.
        ''' </summary>
        Public Const STRUCTURE_VERSION As String = "5.1.0.19"

#End Region

#Region "Atributos"

        Private m_ConnectionString As String

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Connection of the Estuder database; when not set, the current project's.
        ''' </summary>
        Public Property ConnectionString As String
            Get
                If String.IsNullOrEmpty(Me.m_ConnectionString) Then Return LORVAVEX.PROCNASA.GLOBAL.CONFIG.EstuderConnectionString
                Return Me.m_ConnectionString
            End Get
            Set(ByVal value As String)
                Me.m_ConnectionString = value
            End Set
        End Property

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Reads the version row. A database without one gives an empty version.
        ''' </summary>
        Public Function GetEntityObject() As EntityObjects.CLS_ProductInfo
            Try
                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable("SELECT TOP 1 [ESTUDERVERSION] FROM [dbPRODUCTINFO]", Me.ConnectionString)

                Dim Result As New EntityObjects.CLS_ProductInfo With {.EstuderVersion = ""}
                If Table.Rows.Count > 0 Then Result.EstuderVersion = CLS_SqlCommandHelper.RowText(Table.Rows(0), "ESTUDERVERSION")

                Return Result
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Records the structure version of this library (STRUCTURE_VERSION).
        ''' </summary>
        Public Sub Save()
            Me.Save(New EntityObjects.CLS_ProductInfo With {.EstuderVersion = STRUCTURE_VERSION})
        End Sub

        ''' <summary>
        ''' Writes the version row (adds it when the table is empty).
        ''' </summary>
        Public Sub Save(ByVal Info As EntityObjects.CLS_ProductInfo)
            Try
                If Info Is Nothing Then Throw New Exception("No se especificó la información del producto.")

                Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                    "UPDATE [dbPRODUCTINFO] SET [ESTUDERVERSION] = @Version, [FHA_CAMBIO] = GETDATE()", Me.ConnectionString,
                    CLS_SqlCommandHelper.Param("@Version", Info.EstuderVersion))

                If Affected <= 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery(
                        "INSERT INTO [dbPRODUCTINFO] ([ESTUDERVERSION], [FHA_CAMBIO]) VALUES (@Version, GETDATE())", Me.ConnectionString,
                        CLS_SqlCommandHelper.Param("@Version", Info.EstuderVersion))
                End If
            Catch ex As Exception
                Throw New Exception($"Save: {ex.Message}")
            End Try
        End Sub

#End Region

    End Class
End Namespace
