' Passes configuration reads and writes straight to a single CLS_Config_DAL that is created in the
' constructor and shared by every member. ConnectionString is not stored here. It is read from and
' written to that data object, which GetConfig and Save then use for their calls.
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects

Namespace BusinessLayer
Public Class CLS_Config_BAL
    Private m_ConfigDAL As CLS_Config_DAL

    Public Property ConnectionString() As String
        Get
            Return m_ConfigDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConfigDAL.ConnectionString = value
        End Set
    End Property

    Public Sub New()
        m_ConfigDAL = New CLS_Config_DAL()
    End Sub

    Public Function GetConfig() As CLS_Config_Info
        Return m_ConfigDAL.GetConfigDbMinetra()
    End Function

    Public Function Save(ConfigInfo As CLS_Config_Info) As Integer
        ' An Id of 0 marks a record that has not yet been stored, so it is inserted. Any other Id,
        ' including a negative one, goes to update. Either way, the integer returned is whatever
        ' the data layer gives back.
        If ConfigInfo.Id = 0 Then
            Return m_ConfigDAL.InsertDbMinetra(ConfigInfo)
        Else
            Return m_ConfigDAL.UpdateDbMinetra(ConfigInfo)
        End If
    End Function
End Class
End Namespace
