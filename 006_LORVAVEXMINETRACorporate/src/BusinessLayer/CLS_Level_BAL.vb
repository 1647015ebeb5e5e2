Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA

Namespace BusinessLayer
''' <summary>
''' Business wrapper over CLS_Level_DAL. It builds dot-separated level keys where each segment is a
''' letter sequence, for example "A.B.AZ".
''' </summary>
Public Class CLS_Level_BAL
    Private Dal As CLS_Level_DAL
    ''' <summary>
    ''' Alphabet used to step a key segment. A letter's successor is the next character in this
    ''' string.
    ''' </summary>
    Private Letters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Public Sub New()
        Dal = New CLS_Level_DAL()
    End Sub
    ''' <summary>
    ''' Guarda un nivel.
    ''' </summary>
    ''' <param name="Level"></param>
    ''' <returns>Resultado de la inserción o actualización del nivel.</returns>
    Public Function Save(ByVal Level As CLS_Level_Info) As Integer
        Try
            ' An Id of 0 marks a level that is not stored yet, so it is inserted. Any other Id is
            ' updated.
            If Level IsNot Nothing And Level.Id = 0 Then
                Return Dal.Insert(Level)
            Else
                Return Dal.Update(Level)
            End If
        Catch ex As Exception
            ' Callers get a plain Exception whose message starts with the method name. Only the
            ' inner message is carried over.
            Throw New Exception(String.Format("Save: {0}", ex.Message))
        End Try
    End Function
    ''' --------------------------------------------------
    ''' <summary>
    ''' Obtiene todos los registros de la tabla CPR_Nivel
    ''' </summary>
    ''' <returns> Lista de tipo CLS_Level_Info</returns>
    ''' --------------------------------------------------
    Public Function GetListLevels() As List(Of CLS_Level_Info)
        Try
            Return Dal.GetListLevels()
        Catch ex As Exception
            Throw New Exception(String.Format("GetListLevels: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Elimina un nivel
    ''' </summary>
    ''' <param name="Level"></param>
    ''' <returns>Filas afectadas</returns>
    Public Function Delete(ByVal Level As CLS_Level_Info)
        Try
            ' Level 1 can never be deleted. The Catch below rewraps this rejection, so the message
            ' reads "Delete: No se puede eliminar este nivel".
            If Level.Id = 1 Then
                Throw New Exception("No se puede eliminar este nivel")
            Else
                Return Dal.Delete(Level)
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("Delete: {0}", ex.Message))
        End Try
    End Function
    ''' --------------------------------------------------
    ''' <summary>
    ''' Genera la Clave del nuevo nivel
    ''' </summary>
    ''' --------------------------------------------------
    Public Function NewKey(ByVal ParentKey As String) As String
        Try
            Dim Resultado As String = String.Empty
            Dim listLevels As List(Of CLS_Level_Info) = GetListLevels()
            ' Every level is loaded and filtered in memory. The ordering compares key length first,
            ' then the full keys as strings.
            Dim levelKeys As List(Of CLS_Level_Info) = (From item In listLevels Where item.LevelParent = ParentKey Order By item.Level.Length Descending, item.Level Descending).ToList()
            If (Not levelKeys Is Nothing AndAlso levelKeys.Count > 0) Then
                Dim result As String() = levelKeys(0).Level.Split(".")
                Dim keyWait As String = CStr(result(result.Length - 1))
                ' Only the last segment is advanced, so the parent part of the key stays
                ' unchanged.
                result(result.Length - 1) = GenerateKey(keyWait.ToArray())
                For Each paramKey As String In result
                    Resultado += $"{paramKey}."
                Next
            Else
                Resultado = If(String.IsNullOrWhiteSpace(ParentKey), "A", $"{ParentKey}.A")
            End If
            ' The loop leaves a trailing dot, for example "A.D.", which is removed here.
            Return Resultado.TrimEnd(".")
        Catch ex As Exception
            Throw New Exception($"GenerateId: {ex.Message}")
        End Try
    End Function
    ''' --------------------------------------------------
    ''' <summary>
    ''' Genera la siguiente clave.
    ''' </summary>
    ''' <param name="Keys"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------
    Private Function GenerateKey(ByVal Keys As Array) As String
        ' Starts at the rightmost character.
        Dim Contador As Integer = Keys.Length - 1
        If Keys.Length > 0 Then
            While Contador >= 0
                If Contador = 0 Then 'obtenemos el primer carácter
                    If Keys(Contador) = "Z" Then
                        Keys(Contador) = "A"
                        ' In VB the bound is the upper index, so this array has one more slot than
                        ' Keys, and slot 0 holds the new leading "A".
                        Dim Expanded As Object() = New Object(Keys.Length) {}
                        Expanded(0) = "A"
                        Array.Copy(Keys, 0, Expanded, 1, Keys.Length)
                        Keys = Expanded
                        Exit While
                    Else
                        Keys(Contador) = Letters(Letters.IndexOf(Keys(Contador)) + 1)
                        Exit While
                    End If
                Else
                    If Keys(Contador) = "Z" Then
                        Keys(Contador) = "A"
                        ' Carries into the letter to the left.
                        Contador -= 1
                    Else
                        Keys(Contador) = Letters(Letters.IndexOf(Keys(Contador)) + 1)
                        Exit While
                    End If
                End If
            End While
        End If
        Dim Resultado As String = ""
        For Each CurrentKey As String In Keys
            Resultado += CurrentKey
        Next
        Return Resultado
    End Function
    ''' <summary>
    ''' Encuentra un nivel mediante el alias.
    ''' </summary>
    ''' <param name="LevelAlias">Clave alias del nivel a buscar.</param>
    ''' <returns>Nivel Info encontrado.</returns>
    Public Function GetLevelByAlias(ByVal LevelAlias As String) As CLS_Level_Info
        Try
            Return Dal.GetLevelByAlias(LevelAlias)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Public Function GetLevelByClave(ByVal Clave As String) As CLS_Level_Info
        Try
            Return Dal.GetLevelByClave(Clave)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Busca un nivel mediante su Clave es decir su Id.
    ''' </summary>
    ''' <param name="Id">Clave del nivel.</param>
    ''' <returns>Un objeto de nivel.</returns>
    Public Function GetLevelById(ByVal Id As Integer) As CLS_Level_Info
        Try
            Return Dal.GetLevelById(Id)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Encuentra el nivel al que fue asignado un proyecto.
    ''' </summary>
    ''' <param name="ProjectId">Clave del proyecto.</param>
    ''' <returns>Nivel al que ha sido asignado el proyecto.</returns>
    Public Function GetLevelByProjectId(ProjectId As Integer) As CLS_Level_Info
        Try
            Return Dal.GetLevelByProjectId(ProjectId)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Guarda o actualiza la asignación de un nivel a un proyecto.
    ''' </summary>
    ''' <param name="Assignment">Registro de asignación del nivel.</param>
    ''' <returns>Filas afectadas</returns>
    Public Function SaveAssignment(ByVal Assignment As (String, Integer, String, String)) As Integer
        Try
            ' Item1 decides update or insert. An existing assignment with that value is updated.
            If Dal.AssignmentExistByAlias(Assignment.Item1) Then
                Dal.UpdateAssignmentProject(Assignment)
            Else
                Dal.InsertAssignmentProject(Assignment)
            End If
        Catch ex As Exception
            Throw New Exception($"SaveAssignment: {ex.Message}")
        End Try
        ' Returns 0 whenever no exception occurs. Failures reach the caller only as exceptions.
        Return 0
    End Function

    ''' <summary>
    ''' Obtine los proyectos asignados.
    ''' </summary>
    ''' <param name="LevelAlias">Clave alias del nivel.</param>
    ''' <returns>Datatable con los proyectos registrados.</returns>
    Public Function GetProjectsAssigned(ByVal LevelAlias As String) As DataTable
        Try
            Return Dal.GetProjectsAssigned(LevelAlias)
        Catch ex As Exception
            Throw New Exception($"GetProjectsAssigned: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Identifica si el proyecto ya ha sido asignado
    ''' </summary>
    ''' <param name="ProjectName">Nombre interno de la unidad.</param>
    ''' <returns>Booleano con la identificación.</returns>
    Public Function AssignmentExistByProject(ByVal ProjectName As String) As Boolean
        Try
            Return Dal.AssignmentExistByProject(ProjectName)
        Catch ex As Exception
            Throw New Exception($"AssignmentExistByAlias: {ex.Message}")
        End Try
    End Function
End Class
End Namespace
