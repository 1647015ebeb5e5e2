Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

''' <summary>Notices and the hidden Privilegios window.</summary>
<Collection("Program")>
Public Class NoticeTests
    Implements IClassFixture(Of InstalledCopy)

    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        ' The copy is kept for its Server, which the notice test uses to build its own database.
        Me.Copy = Copy
        Copy.MakeCurrent()
    End Sub

    ''' <summary>
    ''' NoticeForm's caller hands it the user's pending notices in FlagsBindingSource (nothing in the parts reads
    ''' notices): the test does that with a notice stored in a project's Passwords database made by CoreFoundation.
    ''' </summary>
    <Fact>
    Public Sub DarPorEnterado_MarksTheNoticeReadAndClosesAfterTheLast()
        ' Only the Password fields are set, because CreatePassDatabase is given just this database
        ' to create.
        Dim Project As New CLS_ProjectInfo With {.PasswordServer = Copy.Server, .PasswordUser = InstalledCopy.Login,
                                                 .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = "AVISOS_PASS"}
        Assert.True(New CLS_Project().CreatePassDatabase(Project))
        ' The notice form works through the global PassConnectionString, so that string is pointed
        ' at the new database before the form is made.
        [GLOBAL].CONFIG.PassConnectionString = SqlHelper.BuildSQLConnectionString(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, "AVISOS_PASS")
        ' The form is expected to show AVI for destination 1, so the user row and the notice row
        ' are inserted together before the form opens.
        SqlHelper.ExecuteNonQuery("INSERT INTO dbTABPASS (INICPW, NOMBREPW) VALUES ('AVI', 'Usuario de avisos');" &
                                  "INSERT INTO dbAVISOS (DESTINO_ID, ASUNTO, MENSAJE, STATUS) VALUES (1, 'Junta', 'Sala 2', 0)", [GLOBAL].CONFIG.PassConnectionString)
        ' This object mirrors the inserted row. Its Id 1 is the row the acknowledgement updates,
        ' and it starts as Pendiente.
        Dim Notice As New CLS_MessageInfo With {.Id = 1, .DestinationId = 1, .Asunto = "Junta", .Message = "Sala 2",
                                                .Status = CLS_MessageInfo.eStatus.Pendiente}

        Using Boxes As New MessageBoxes, Form As New ABCP.Forms.NoticeForm
            Form.FlagsBindingSource.Add(Notice)
            Form.Show()
            ' DoEvents lets the form's load run before its fields are read.
            Application.DoEvents()
            Assert.Equal("AVI", Form.ToInititalsButtonEdit.Text)

            ' Acknowledging the only notice should show no box, empty the list and hide the form.
            Form.SetAcknowledgeBarButtonItem.PerformClick()
            Application.DoEvents()
            Assert.Empty(Boxes.Texts)
            Assert.Equal(0, Form.FlagsBindingSource.Count)
            Assert.False(Form.Visible)
        End Using
        ' The notice was inserted with STATUS 0, and after the acknowledgement the row should hold
        ' 1.
        Assert.Equal(1, CInt(SqlHelper.ExecuteScalar("SELECT STATUS FROM dbAVISOS WHERE ID = 1", [GLOBAL].CONFIG.PassConnectionString)))
    End Sub

    <Fact>
    Public Sub Privilegios_OpensFromItsHandler()
        Using Main As New Forms.xCCM100010
            Main.Show()
            ' DoEvents after the click lets the Privilegios window open as an MDI child of the
            ' main window.
            Main.PrivilegiosBarButtonItem.PerformClick()
            Application.DoEvents()
            Assert.Contains(Main.MdiChildren, Function(Child) TypeOf Child Is Forms.xCCP260010)
        End Using
    End Sub
End Class
