' Stores the program's settings under a per-user registry key whose path includes the product name
' and version, so each version keeps its own values. InitializeRegistry must run first: it creates
' the key with defaults when the key is absent, and the read and write helpers open that key
' without checking that it exists. The helpers keep an ini-style signature but use only the key
' name and the value.
Imports System.Runtime.InteropServices

Public Module modIniFile

''' <summary>
''' Key path under HKEY_CURRENT_USER, built once when the module initialises.
''' </summary>
Private mSubKeyName As String = "Software\OBSANIX\" & My.Application.Info.ProductName & "\" & My.Application.Info.Version.ToString

	Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpDefValue As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByVal lpFileName As String) As Integer

''' <summary>
''' Defaults are written only when the whole key is missing. An existing key that lacks some values
''' is left as it is, and reads of those values fall back to the caller's default.
''' </summary>
Public Sub InitializeRegistry()
    Dim RegKey As Microsoft.Win32.RegistryKey
    RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mSubKeyName, False)
    If RegKey Is Nothing = True Then
        ' レジストリキーがみつからない場合はデフォルト値を設定する
        RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(mSubKeyName)
        RegKey.SetValue("Ver", "1000")
        RegKey.SetValue("Measurer", "測定者")
        RegKey.SetValue("MeasurementPlace", "測定場所")
        RegKey.SetValue("SettingAllowancePuttingOnThickness", "0")
        RegKey.SetValue("COMPortName", "Silicon Labs CP210")
        RegKey.SetValue("COMPort", "1")
        RegKey.SetValue("BaudRate", "115200")
        RegKey.SetValue("ParityBit", "n")
        RegKey.SetValue("DataBit", "8")
        RegKey.SetValue("StopBit", "1")
        RegKey.SetValue("Handshake", "No")
        RegKey.SetValue("Timeout", "30")
        RegKey.SetValue("CSVSaveOnOffFlg", "0")
        RegKey.SetValue("M1S1toS2", "30000")
    End If
    If RegKey Is Nothing = False Then
        RegKey.Close()
    End If
End Sub

	''' <summary>
	''' Returns the stored value for KeyName, or DefValue when that value is absent; SecName and
	''' Filename are not used.
	''' </summary>
	Function IniFileRead(SecName As String, KeyName As String, DefValue As String, Filename As String) As String
		Dim objret As String = Space(255)
		Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mSubKeyName, False)
		objret = RegKey.GetValue(KeyName, DefValue)
		RegKey.Close()
		IniFileRead = objret
	End Function
	''' <summary>
	''' Opens the key writable on each call and stores Param as a string, creating KeyName or
	''' overwriting it.
	''' </summary>
	Sub IniFileWrite(SecName As String, KeyName As String, Param As String, Filename As String)
		Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mSubKeyName, True)
		RegKey.SetValue(KeyName, Param)
		RegKey.Close()
	End Sub
End Module
