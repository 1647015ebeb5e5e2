' Loads the create and upgrade scripts from the embedded resources once, when the module is
' initialized.
Namespace DataLayer
Public Module ModGlobal
    Public MinetraCreateDatabaseScript As String = My.Resources.dbMINETRA
    Public MinetraUpgradeScript As String = My.Resources.SCRIPTGENERAL_dbMINETRA
End Module
End Namespace
