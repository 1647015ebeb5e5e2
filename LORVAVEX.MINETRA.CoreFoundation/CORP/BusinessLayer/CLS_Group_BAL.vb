Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace CORP.BusinessLayer
    ''' <summary>
    ''' Groups of the central database (dbGROUPS).
    ''' </summary>
    Public Class CLS_Group_BAL

#Region "Metodos"

        ''' <summary>
        ''' The central group with that key (GROUP_NAME), or Nothing. The row is read in the shape
        ''' of a project database's dbGROUPS (CVE_ENC as ID), so the result can be inserted or
        ''' updated in a project database as it is.
        ''' </summary>
        ''' <param name="Code">Clave del grupo.</param>
        Public Shared Function GetGroupByCode(ByVal Code As String) As CLS_GROUP
            Try
                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT TOP 1 [CVE_ENC] AS [ID], [GROUP_NAME], [GROUP_DESCRIPTION], [STATUS], [NIVEL], [DIAINI], [DIAFIN], [DIAS], " &
                    "[HORAINI], [HORAFIN], [CREATE_DATE], [CREATE_USER] FROM [dbGROUPS] WHERE [GROUP_NAME] = @GroupName",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString,
                    CLS_SqlCommandHelper.Param("@GroupName", Code))

                If Table.Rows.Count = 0 Then Return Nothing

                Return CLS_GROUP.GetEntityObject(Table.Rows(0))
            Catch ex As Exception
                Throw New Exception($"GetGroupByCode: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
