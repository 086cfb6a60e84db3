Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>The program's name and machine, the signed-in account and where it is kept.</summary>
Public Module Constants
    Public Const APP_NAME As String = "ESPro"
    Public ReadOnly PCNAME As String = Environment.MachineName
    ''' <summary>The folder and file that keep the signed-in account as username|password-hash.</summary>
    Public ReadOnly Path_Store As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), APP_NAME)
    Public ReadOnly Path_File_Store As String = Path.Combine(Path_Store, "account.txt")
    Public username As String
    Public ISREGISTER As Boolean
    Public ISLOGINDED As Boolean
    Public statusThoiHanSuDung As String

    Public Function IsValidEmailFormat(text As String) As Boolean
        Return Regex.IsMatch(text, "^[^@\s]+@[^@\s]+\.[^@\s.]+$")
    End Function
End Module
