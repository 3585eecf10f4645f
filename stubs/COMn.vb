' 代用品: シリアル通信モジュール（COMn / Setting / InBuffer / Binary ほか）。
' 元の外部モジュールはこの環境で手に入らないため、mdiDataLink が呼ぶメンバーだけを
' System.IO.Ports.SerialPort の上に書いたもの。
' COM n に当たるデバイスは環境変数 COMn（例: COM3=/tmp/meter-port）で指定する。
' モデム制御線のない擬似端末（本体の代用品 meter.sh）は SerialPort で開けないため、
' /dev/tty 以外のパスはファイルとして開く。受信は別スレッドで読み、受信バッファにためる。
Imports System.IO.Ports
Imports System.Linq

Public Module COMnPort

    Private fPort As SerialPort
    Private fSetting As String = "9600,n,8,1"
    Private fHandShaking As String = "No"
    Private fLastInBuffer As Integer
    Private fPortNo As Integer = -1
    Private fStream As IO.Stream
    Private ReadOnly fReceived As New List(Of Byte)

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
                Dim wPath As String = If(Environment.GetEnvironmentVariable("COM" & value), "COM" & value)
                If IO.File.Exists(wPath) AndAlso Not wPath.StartsWith("/dev/tty") Then
                    '擬似端末（SerialPort で開くと失敗し、開いたままの記述子を後でファイナライザーが閉じる）
                    fStream = New IO.FileStream(wPath, IO.FileMode.Open, IO.FileAccess.ReadWrite)
                Else
                    Dim wPort As New SerialPort(wPath)
                    ApplySetting(wPort)
                    wPort.Open()
                    fPort = wPort
                    fStream = wPort.BaseStream
                End If
                fPortNo = value
                Dim wStream As IO.Stream = fStream
                Dim wReader As New Threading.Thread(Sub() Receive(wStream)) With {.IsBackground = True}
                wReader.Start()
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
            '擬似端末は受信スレッドが自分で閉じる（読み込み中に閉じると、同じ番号で次に開かれた
            '記述子（CUPS への接続など）から受信スレッドが読んでしまうため）
            If fPort IsNot Nothing Then fPort.Close()
            fPort = Nothing
            fStream = Nothing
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

    ''' <summary>
    ''' 受信スレッド: ポートが閉じられるまで読み続ける
    ''' </summary>
    Private Sub Receive(pStream As IO.Stream)
        Dim wBytes(4095) As Byte
        Dim wFile As IO.FileStream = TryCast(pStream, IO.FileStream)
        Try
            Do
                '擬似端末は 100 ms ずつ待ち、その間に閉じられたら終わる
                If wFile IsNot Nothing AndAlso Not Readable(wFile) Then
                    If pStream IsNot fStream Then Exit Do
                    Continue Do
                End If
                Dim wCount As Integer = pStream.Read(wBytes, 0, wBytes.Length)
                If wCount <= 0 OrElse pStream IsNot fStream Then Exit Do
                SyncLock fReceived
                    fReceived.AddRange(wBytes.Take(wCount))
                End SyncLock
            Loop
        Catch ex As Exception
        Finally
            If wFile IsNot Nothing Then wFile.Close()
        End Try
    End Sub

    Private Structure PollFd
        Public Fd As Integer
        Public Events As Short
        Public REvents As Short
    End Structure

    Private Declare Function poll Lib "libc" (pFds() As PollFd, pCount As UInteger, pTimeout As Integer) As Integer

    ''' <summary>
    ''' 読めるデータがある（または相手が閉じた）まで最大 100 ms 待つ
    ''' </summary>
    Private Function Readable(pFile As IO.FileStream) As Boolean
        Dim wFds() As PollFd = {New PollFd With {.Fd = pFile.SafeFileHandle.DangerousGetHandle().ToInt32(), .Events = 1}}
        Return poll(wFds, 1, 100) > 0
    End Function

    Public Sub InBufferClear()
        SyncLock fReceived
            fReceived.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' 受信バッファのバイト数
    ''' </summary>
    Public ReadOnly Property InBuffer As Integer
        Get
            SyncLock fReceived
                fLastInBuffer = fReceived.Count
            End SyncLock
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
            SyncLock fReceived
                Dim wBytes() As Byte = fReceived.Take(wCount).ToArray()
                fReceived.RemoveRange(0, wCount)
                Return wBytes
            End SyncLock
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
