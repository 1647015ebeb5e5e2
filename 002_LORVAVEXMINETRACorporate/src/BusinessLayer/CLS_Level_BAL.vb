' Provides the business rules for hierarchical levels and for their project assignments, passing
' storage work to a CLS_Level_DAL created in the constructor. Level keys are dot-separated letter
' paths such as "Tyr.A.A". NewKey loads every level, picks the siblings under a parent and
' advances the last segment through GenerateKey, which counts in base-26 letters. Most public
' methods catch failures and rethrow a new Exception that carries only the original message,
' usually prefixed with a label.
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports Minetra.DataLayer.AdminProcess
Imports Minetra.DataLayer
Imports Minetra.DataLayer.Corp

Namespace BusinessLayer

    Public Class CLS_Level_BAL


#Region " Variables "
        Dim Dal As DataLayer.CLS_Level_DAL
        ''' <summary>
        ''' Alphabet used by GenerateKey to find the successor of a letter through its index.
        ''' </summary>
        Dim Letters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
#End Region

#Region " Constructors "

        Sub New()
            MyBase.New()
            Dal = New CLS_Level_DAL()
        End Sub

#End Region

#Region " Metodos Públicos "

        Public Function Save(ByVal Level As CLS_Level_Info) As Integer
            Try

                ' An Id of zero marks a level that has not been stored yet, so it is inserted; a
                ' level with a nonzero Id is sent to Update.
                If Not Level Is Nothing And Level.Id = 0 Then
                    Return Dal.Insert(Level)
                Else
                    Return Dal.Update(Level)
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("Save: {0}", ex.Message))
            End Try
        End Function

        Public Function GetListLevels() As List(Of CLS_Level_Info)
            Try
                Return Dal.GetListLevels()
            Catch ex As Exception
                Throw New Exception(String.Format("GetListLevels: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Level As CLS_Level_Info)
            Try
                ' The level with Id 1 cannot be deleted; this exception is caught below and
                ' rethrown with the "Delete: " prefix.
                If Level.Id = 1 Then
                    Throw New Exception("No se puede eliminar este nivel")
                End If
                Return Dal.Delete(Level)
            Catch ex As Exception
                Throw New Exception(String.Format("Delete: {0}", ex.Message))
            End Try
        End Function

        Public Function NewKey(ByVal ParentKey As String) As String
            Try
                Dim Key As String = String.Empty
                Dim ListLevels As List(Of CLS_Level_Info) = Me.GetListLevels()
                ' ToList never returns Nothing, so an empty list is the only case that leads to a
                ' first-child key. The sibling with the highest Id is taken as the last one
                ' created.
                Dim Levels As List(Of CLS_Level_Info) = (From item In ListLevels Where item.LevelParent = ParentKey Order By item.Id Descending).ToList()

                If (Not Levels Is Nothing) AndAlso Levels.Count > 0 Then
                    Dim KeyLevels As String() = Levels.Item(0).Level.Split(New Char() {"."c}) 'Tyr.A.A

                    ' Only the last segment is advanced and the parent path is kept, so "B.C"
                    ' becomes "B.D".
                    Dim LastKey As String = KeyLevels(KeyLevels.Length - 1)
                    KeyLevels(KeyLevels.Length - 1) = Me.GenerateKey(LastKey.ToArray())
                    For Each k As String In KeyLevels
                        Key = Key & String.Format("{0}.", k)
                    Next
                Else
                    ' With no siblings, the first child is "A" at the root or the parent key plus
                    ' ".A", for example "B" becomes "B.A".
                    Key = If(String.IsNullOrWhiteSpace(ParentKey), "A", String.Format("{0}.A", ParentKey))
                End If

                ' The loop above leaves a trailing dot after every segment, and this trim removes
                ' it.
                Return Key.TrimEnd("."c)
            Catch ex As Exception
                Throw New Exception(String.Format("GenerateId: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Increments a segment like a base-26 number, working from the rightmost letter. A "Z"
        ''' wraps to "A" and carries to the letter on its left, so "AZ" becomes "BA" and "C" becomes
        ''' "D".
        ''' </summary>
        Private Function GenerateKey(ByVal Keys As Array) As String

            Dim I As Integer = Keys.Length - 1
            If Keys.Length > 0 Then
                While Not I < 0
                    If I = 0 Then
                        If Keys(I) = "Z" Then
                            Keys(I) = "A"
                            Keys = {"A", Keys}
                        Else
                            Keys(I) = Letters(Letters.IndexOf(Keys(I)) + 1)
                        End If
                        Exit While
                    Else
                        If Keys(I) = "Z" Then
                            Keys(I) = "A"
                            I = I - 1
                        Else
                            Keys(I) = Letters(Letters.IndexOf(Keys(I)) + 1)
                            Exit While
                        End If
                    End If
                End While
            End If

            Dim Key As String = ""
            For Each K As String In Keys
                Key &= K
            Next
            Return Key
        End Function

        Public Function GetLevelByAlias(ByVal LevelAlias As String) As CLS_Level_Info
            Try
                Return Dal.GetLevelByAlias(LevelAlias)
            Catch ex As Exception
                ' Only the message is kept, with no method prefix; GetLevelById below rethrows the
                ' caught exception itself.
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

        Public Function GetLevelById(ByVal Id As Integer) As CLS_Level_Info
            Try
                Return Dal.GetLevelById(Id)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function SaveAssignment(ByVal Assignment As (LevelAlias As String, ProjectId As Integer, ProjectAlias As String, ProjectDescription As String)) As Integer
            Try
                ' Works as an upsert keyed by the level alias: an existing assignment is updated,
                ' otherwise a new one is inserted.
                If Dal.AssignmentExistByAlias(Assignment.LevelAlias) Then
                    Dal.UpdateAssignmentProject(Assignment)
                Else
                    Dal.InsertAssignmentProject(Assignment)
                End If
            Catch ex As Exception
                Throw New Exception($"SaveAssignment: {ex.Message}")
            End Try
            ' On success the result is always 0, whichever branch ran.
            Return 0
        End Function

        Public Function GetProjectsAssigned(ByVal LevelAlias As String) As DataTable
            Try
                Return Dal.GetProjectsAssigned(LevelAlias)
            Catch ex As Exception
                Throw New Exception(String.Format("GetProjectsAssigned: {0}", ex.Message))
            End Try
        End Function

        Public Function AssignmentExistByProject(ByVal ProjectName As String) As Boolean
            Try
                Return Dal.AssignmentExistByProject(ProjectName)
            Catch ex As Exception
                ' The prefix uses a different name from this method.
                Throw New Exception(String.Format("AssignmentExistByAlias: {0}", ex.Message))
            End Try
        End Function

#End Region

    End Class

End Namespace
