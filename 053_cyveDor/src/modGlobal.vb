' Holds process-wide MySQL objects and shared helper instances, each created once;
' eRegistry.GetSettingsfromDB reassigns sCommand and sDataAdapter on every call.
Imports MySql.Data.MySqlClient

Module modGlobal

    Public sConn As New MySqlConnection
    Public sCommand As MySqlCommand
    Public sDataAdapter As MySqlDataAdapter
    Public sCBuilder As MySqlCommandBuilder
    Public sTable As DataTable

    Public Const MySQLODBCVersionDriver As String = "MySQL ODBC 5.1 Driver"

    Public eReg As New IO.eRegistry
    Public eDB As New cyveDor.Database.eDatenbank
    ''' <summary>
    ''' Declared after eDB so that eDB is already constructed when it is passed in.
    ''' </summary>
    Public ePath As New cyveDor.Database.ePfade(String.Empty, eDB)
    Public eKonfig As New cyveDor.eConfig
End Module
