Imports System.Configuration
Imports callaTo

''' <summary>
''' Does what the records program does before it calls callaTo: opens the connection, fills the
''' shared state, creates clsCareSupply as the care object and opens the approval list with it.
''' </summary>
Module Program
    Sub Main()
        Dim cfg = ConfigurationManager.AppSettings
        myCon = New MySql.Data.MySqlClient.MySqlConnection(cfg("Connection"))
        myCon.Open()

        WSREC.DBDir = myCon.Database
        WSREC.Setup62 = ServerSetupRead("00", "079")
        WSREC.Setup63 = ServerSetupRead("00", "080")
        WSREC.Setup158 = ServerSetupRead("00", "132")
        WSREC.Setup159 = clientSetupRead("0002", "102")
        WSREC.Setup237 = ServerSetupRead("00", "171")
        ReDim WKSREC(99)
        For Each r As DataRow In My_SELECT(myCon, "SELECT * FROM saup", WSREC.DBDir).Rows
            WKSREC(CInt(r("saup_code"))).Yoyangno = r("saup_yoyangno")
            WKSREC(CInt(r("saup_code"))).kSetup10 = r("saup_ksetup10")
        Next
        BasePath = Application.StartupPath

        Dim user As clsVarSetup.userRecord
        user.Name = cfg("UserName")
        user.aSelect = cfg("aSelect")
        user.aPrint = cfg("aPrint")

        Dim care As New clsCareSupply
        care.Message4List(care, Application.StartupPath, user)
        Application.Run(Application.OpenForms("frmCareList"))
    End Sub
End Module
