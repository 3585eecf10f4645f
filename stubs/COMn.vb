' 代用品: シリアル通信モジュール（COMn / Setting / InBuffer / Binary ほか）。
' 元の外部モジュールはこの環境で手に入らないため、mdiDataLink が呼ぶメンバーだけを
' System.IO.Ports.SerialPort の上に書いたもの。
' COM n に当たるデバイスは環境変数 COMn（例: COM3=/tmp/meter-port）で指定する。
Imports System.IO.Ports

Public Module COMnPort

    Private fPort As SerialPort
    Private fSetting As String = "9600,n,8,1"
    Private fHandShaking As String = "No"
    Private fLastInBuffer As Integer
    Private fPortNo As Integer = -1

    ''' <summary>
    ''' 1: 失敗時にエラーを発生させる（開けないポートは 10011）。0: 発生させない。
    ''' </summary>
    Public Xerror As Integer

    ''' <summary>
    ''' 1回の Binary で読む最大バイト数（0: InBuffer が示したすべて）
    ''' </summary>
    Public BinaryBytes As Integer

    ''' <summary>
    ''' 設定: ポート n を開く。取得: 開いているポート番号（なければ -1）。
    ''' </summary>
    Public Property COMn As Integer
        Get
            Return fPortNo
        End Get
        Set(value As Integer)
            COMnClose = 0
            Try
                Dim wPort As New SerialPort(If(Environment.GetEnvironmentVariable("COM" & value), "COM" & value))
                ApplySetting(wPort)
                wPort.Open()
                fPort = wPort
                fPortNo = value
            Catch ex As Exception
                If Xerror = 1 Then Err.Raise(10011, "COMn", "COM" & value & " を開けません。")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 0 を設定するとポートを閉じる
    ''' </summary>
    Public WriteOnly Property COMnClose As Integer
        Set(value As Integer)
            If fPort IsNot Nothing Then fPort.Close()
            fPort = Nothing
            fPortNo = -1
        End Set
    End Property

    ''' <summary>
    ''' "ボーレート,パリティ,データビット,ストップビット"（例: "115200,n,8,1"）
    ''' </summary>
    Public WriteOnly Property Setting As String
        Set(value As String)
            fSetting = value
            If fPort IsNot Nothing Then ApplySetting(fPort)
        End Set
    End Property

    ''' <summary>
    ''' "No"（なし）、"RTS"（RTS/CTS）、"XON"（XON/XOFF）
    ''' </summary>
    Public WriteOnly Property HandShaking As String
        Set(value As String)
            fHandShaking = value
            If fPort IsNot Nothing Then ApplySetting(fPort)
        End Set
    End Property

    Private Sub ApplySetting(pPort As SerialPort)
        Dim w() As String = fSetting.Split(","c)
        pPort.BaudRate = CInt(w(0))
        Select Case UCase(Trim(w(1)))
            Case "E" : pPort.Parity = Parity.Even
            Case "O" : pPort.Parity = Parity.Odd
            Case Else : pPort.Parity = Parity.None
        End Select
        pPort.DataBits = CInt(w(2))
        pPort.StopBits = If(CInt(w(3)) = 2, StopBits.Two, StopBits.One)
        Select Case UCase(fHandShaking)
            Case "RTS" : pPort.Handshake = Handshake.RequestToSend
            Case "XON" : pPort.Handshake = Handshake.XOnXOff
            Case Else : pPort.Handshake = Handshake.None
        End Select
    End Sub

    Public Sub InBufferClear()
        fPort.DiscardInBuffer()
    End Sub

    ''' <summary>
    ''' 受信バッファのバイト数
    ''' </summary>
    Public ReadOnly Property InBuffer As Integer
        Get
            fLastInBuffer = fPort.BytesToRead
            Return fLastInBuffer
        End Get
    End Property

    ''' <summary>
    ''' 受信データ（直前の InBuffer が示したバイト数だけ読む）
    ''' </summary>
    Public ReadOnly Property Binary As Byte()
        Get
            Dim wCount As Integer = fLastInBuffer
            If BinaryBytes > 0 Then wCount = Math.Min(wCount, BinaryBytes)
            Dim wBytes(wCount - 1) As Byte
            Dim wRead As Integer = 0
            Do While wRead < wCount
                wRead += fPort.Read(wBytes, wRead, wCount - wRead)
            Loop
            Return wBytes
        End Get
    End Property

    ''' <summary>
    ''' 指定ミリ秒待つ
    ''' </summary>
    Public WriteOnly Property WAITmS As Integer
        Set(value As Integer)
            Threading.Thread.Sleep(value)
        End Set
    End Property

End Module
