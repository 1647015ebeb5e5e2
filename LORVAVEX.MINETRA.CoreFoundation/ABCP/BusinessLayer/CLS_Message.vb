Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace ABCP.BusinessLayer
    ''' <summary>
    ''' Notices between users, kept in the current project's Passwords database (dbAVISOS).
    ''' </summary>
    Public Class CLS_Message

#Region "Metodos"

        ''' <summary>
        ''' Writes the notice back (recipient, texts, dates and status) over its stored row.
        ''' </summary>
        ''' <param name="Message">Aviso a guardar; su Id debe existir.</param>
        ''' <returns>El Id del aviso.</returns>
        Public Function Save(ByVal Message As CLS_MessageInfo) As Integer
            Try
                If Message Is Nothing OrElse Message.Id <= 0 Then Throw New Exception("No se especificó un aviso válido.")

                Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                    "UPDATE [dbAVISOS] SET [DESTINO_ID] = @DestinationId, [ASUNTO] = @Asunto, [UBICACION] = @Ubicacion, " &
                    "[FECHA_INICIAL] = @InitialDate, [HORA_INICIAL] = @InitialHour, [MENSAJE] = @Message, [STATUS] = @Status, " &
                    "[FHA_CAMBIO] = GETDATE() WHERE [ID] = @Id",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString,
                    CLS_SqlCommandHelper.Param("@DestinationId", Message.DestinationId),
                    CLS_SqlCommandHelper.Param("@Asunto", Message.Asunto),
                    CLS_SqlCommandHelper.Param("@Ubicacion", Message.Ubicacion),
                    CLS_SqlCommandHelper.Param("@InitialDate", DateOrNothing(Message.InitialDate)),
                    CLS_SqlCommandHelper.Param("@InitialHour", DateOrNothing(Message.InitialHour)),
                    CLS_SqlCommandHelper.Param("@Message", Message.Message),
                    CLS_SqlCommandHelper.Param("@Status", CInt(Message.Status)),
                    CLS_SqlCommandHelper.Param("@Id", Message.Id))

                If Affected <= 0 Then Throw New Exception($"El aviso {Message.Id} no existe.")

                Return Message.Id
            Catch ex As Exception
                Throw New Exception($"Save: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' An unset date (Date.MinValue) is stored as NULL: datetime cannot hold year 1.
        ''' </summary>
        Private Shared Function DateOrNothing(ByVal Value As Date) As Object
            If Value = Date.MinValue Then Return Nothing
            Return Value
        End Function

#End Region

    End Class
End Namespace
