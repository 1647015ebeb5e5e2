' Edits one level record in a hierarchy of levels, either a new one or one passed in through
' LevelInfo, and stores it through the level BAL. On load, an existing record fills the alias and
' clave fields. The save button runs FormIsValid, then SaveLevel, then shows a message and closes
' the form. SaveLevel builds the level key and depth from LevelParent, so the caller must set
' LevelParent before the user saves. The bEnableEvents flag keeps the load setup from running
' again while events are suppressed.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects

Namespace Forms

    Public Class xCCP280010

        ''' <summary>
        ''' Used for key generation, alias and clave lookups, and storing the record. It is created
        ''' in Load, so none of these calls work before the form has loaded.
        ''' </summary>
        Private LevelBal As CLS_Level_BAL
        Private ProjectBal As CLS_Proyecto_BAL

        ''' <summary>
        ''' Parent of the edited level. Both save methods read its Level and LevelSum, so it must
        ''' not be Nothing when saving.
        ''' </summary>
        Public Property LevelParent As CLS_Level_Info
        ''' <summary>
        ''' When no record is supplied, Load creates a blank one whose Id is 0, so saving treats it
        ''' as new.
        ''' </summary>
        Public Property LevelInfo As CLS_Level_Info
        Public Property UpdateLevel As Boolean

        Private Sub xCCP280010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Try
                ' Setup only runs while the flag is true. The Finally block sets it back to true
                ' even if setup throws, so later event handlers still run.
                If bEnableEvents Then

                    'Objeto de la clase BAL para actualizar el catalogo de Niveles
                    LevelBal = New CLS_Level_BAL
                    'Objeto de la clase BAL de proyectos
                    ProjectBal = New CLS_Proyecto_BAL
                    'El control que esta en la barra de estado, se le proporciona el Nombre del Formulario que se esta usando, así el usuario sabe que ventana esta usando
                    FormNameBarStaticItem.Caption = Me.Name

                    'Se marca a false para evitar que se genere el evento Load más de 1 sola vez
                    bEnableEvents = False

                    If LevelInfo Is Nothing Then
                        LevelInfo = New CLS_Level_Info
                    Else
                        LoadLevel(LevelInfo)
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("xCCP280010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                'Se variable a TRUE el bEnableEvents para que cuando el usuario de clic en cualquier control se genere el evento
                bEnableEvents = True
            End Try
        End Sub

        Private Sub SaveLevelBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveLevelBarButtonItem.ItemClick
            Try
                ' A failed check shows its own message and returns False, so nothing is saved and
                ' the form stays open.
                If FormIsValid() Then
                    SaveLevel()
                    MessageBox.Show("Guardado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("SaveLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub

        Private Sub LoadLevel(ByVal LevelInfo As CLS_Level_Info)


            With LevelInfo

                AliasTextEdit.Text = .LevelAlias
                ClaveTextEdit.Text = .Clave

                ' A positive Id marks a stored record. The clave is locked because FormIsValid
                ' checks clave uniqueness only for new records.
                If LevelInfo.Id > 0 Then
                    ClaveTextEdit.ReadOnly = True
                End If

            End With

        End Sub

        Public Sub Save()
            Dim NivelPadreId As String = LevelParent.Level
            Dim NivelPadre As String = LevelParent.Level
            Dim SumaNivelPadre As Integer = LevelParent.LevelSum

            With LevelInfo
                ' Only a new record (Id 0) gets a fresh key from the parent's level. LevelSum is
                ' always recomputed here, for example a parent sum of 2 is stored as the string
                ' "3".
                .Level = If(.Id = 0, LevelBal.NewKey(NivelPadreId), .Level)
                .LevelParent = NivelPadre
                .LevelSum = CStr(SumaNivelPadre + 1)
                .LevelAlias = AliasTextEdit.Text.Trim
                .Clave = ClaveTextEdit.Text.Trim()
            End With

            LevelBal.Save(LevelInfo)
            MessageBox.Show("Guardado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        End Sub

        Public Function SaveLevel() As Boolean

            With LevelInfo
                ' New records get a key derived from the parent level; existing records keep their
                ' key.
                .Level = If(.Id = 0, LevelBal.NewKey(LevelParent.Level), .Level)
                .LevelParent = LevelParent.Level
                ' A new record sits one below its parent, so a parent sum of 2 gives 3. An
                ' existing record keeps its stored sum.
                .LevelSum = If(.Id = 0, LevelParent.LevelSum + 1, .LevelSum)
                .LevelAlias = AliasTextEdit.Text.Trim
                .Clave = ClaveTextEdit.Text.Trim()
            End With

            ' Any exception from the BAL propagates to the click handler, which shows it. True is
            ' returned only after the save call finishes.
            LevelBal.Save(LevelInfo)
            Return True

        End Function

        Private Function FormIsValid() As Boolean
            Try

                If String.IsNullOrWhiteSpace(AliasTextEdit.Text.Trim()) Then
                    AliasTextEdit.Focus()
                    Throw New Exception("No ha definido un alias")
                End If

                If String.IsNullOrWhiteSpace(ClaveTextEdit.Text.Trim()) Then
                    ClaveTextEdit.Focus()
                    Throw New Exception("No a definido una clave")
                End If

                ' A new record must not match any stored level by alias or by clave.
                If LevelInfo.Id <= 0 Then

                    If LevelBal.GetLevelByAlias(AliasTextEdit.Text.Trim()) IsNot Nothing Then
                        AliasTextEdit.Focus()
                        Throw New Exception("El alias ya existe, use uno distinto")
                    End If

                    If LevelBal.GetLevelByClave(ClaveTextEdit.Text.Trim()) IsNot Nothing Then
                        ClaveTextEdit.Focus()
                        Throw New Exception("La clave ya existe, use una distinta")
                    End If

                Else

                    ' For an existing record only the alias is rechecked. A match with the same Id
                    ' is the record itself and is allowed.
                    Dim BDLevelInfo As CLS_Level_Info = LevelBal.GetLevelByAlias(AliasTextEdit.Text.Trim())
                    If BDLevelInfo IsNot Nothing Then
                        If LevelInfo.Id <> BDLevelInfo.Id Then
                            AliasTextEdit.Focus()
                            Throw New Exception("El alias ya existe, use uno distinto")
                        End If
                    End If

                End If


                Return True

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End Function

    End Class

End Namespace
