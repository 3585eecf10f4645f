' 代用品: System.Management（WMI）。Mono では NotImplementedException になるため、
' mdiDataLink.GetUseComNo2 が呼ぶ ManagementClass.GetInstances と
' ManagementObject.GetPropertyValue だけを持つ。
' Win32_PnPEntity の機器は環境変数 PNP_DEVICES に ";" 区切りで並べた名前
' （例: "Silicon Labs CP210x USB to UART Bridge (COM3)"）。Name と Caption は同じ値を返す。
Namespace System.Management

    Public Class ManagementClass
        Private ReadOnly fName As String

        Public Sub New(path As String)
            fName = path
        End Sub

        Public Function GetInstances() As List(Of ManagementObject)
            Dim wList As New List(Of ManagementObject)
            Dim wDevices As String = Environment.GetEnvironmentVariable("PNP_DEVICES")
            If String.Compare(fName, "Win32_PnPEntity", True) <> 0 OrElse wDevices Is Nothing Then Return wList
            For Each wName As String In wDevices.Split(";"c)
                If wName <> "" Then wList.Add(New ManagementObject(wName))
            Next
            Return wList
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly fName As String

        Public Sub New(name As String)
            fName = name
        End Sub

        Public Function GetPropertyValue(propertyName As String) As Object
            If propertyName = "Name" OrElse propertyName = "Caption" Then Return fName
            Return Nothing
        End Function
    End Class

End Namespace
