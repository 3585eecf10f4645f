' 印刷の試験: 既定のプリンター（README の CUPS-PDF）へ印刷し、~/PDF に出た PDF を調べる。
Imports System.Diagnostics

Public Class PrintTests

    ''' <summary>
    ''' ウィンドウの 印刷 を押し、印刷ダイアログは OK で答え、出力された PDF の各ページの白でない画素の割合を返す。
    ''' PDF は出力先（tests/run.sh が渡す PDF_DIR）から読んで消し、前からあるファイルには触れない
    ''' </summary>
    Private Function Print(pForm As Form) As Double()
        Dim wDir As String = Environment.GetEnvironmentVariable("PDF_DIR")
        Dim wExisted As Boolean = IO.Directory.Exists(wDir)
        ' If the folder did not exist, nothing was there before, so every file found later counts
        ' as new.
        Dim wBefore As String() = If(wExisted, IO.Directory.GetFiles(wDir), {})
        ' The two OKs answer the print dialog and the completion message, and Seen then holds the
        ' completion text.
        UI(Sub() Click(pForm, "tmFileMenu印刷"), Press("OK"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("印刷が完了しました。"))
        '印刷待ちがなくなり、PDF が出るまで待つ
        Dim wLimit As Date = Now.AddSeconds(60)
        Dim wNew As String() = {}
        ' Polls every half second while lpstat -o still lists jobs or no new PDF has appeared, for
        ' at most 60 seconds. On timeout wNew can stay empty, and the function then returns no
        ' pages.
        Do While (Run("lpstat", "-o") <> "" OrElse wNew.Length = 0) AndAlso Now < wLimit
            Threading.Thread.Sleep(500)
            If IO.Directory.Exists(wDir) Then wNew = IO.Directory.GetFiles(wDir).Except(wBefore).ToArray()
        Loop
        Dim wPageDir As String = TempDir()
        For Each f In wNew
            ' pdftoppm renders every page at 20 dpi in grayscale as page*.pgm files in a fresh
            ' folder, and the files are read back sorted by name.
            Run("pdftoppm", "-r 20 -gray """ & f & """ """ & IO.Path.Combine(wPageDir, "page") & """")
            IO.File.Delete(f)
        Next
        ' The output folder is removed only if this call found it missing and a PDF then appeared
        ' in it.
        If Not wExisted AndAlso wNew.Length > 0 Then IO.Directory.Delete(wDir)
        Dim wPages As String() = IO.Directory.GetFiles(wPageDir, "page*.pgm").OrderBy(Function(p) p).ToArray()
        Return wPages.Select(Function(p)
                                 Dim b As Byte() = IO.File.ReadAllBytes(p)
                                 ' The share counts bytes darker than 250 over the whole file,
                                 ' header included. For example, 1000 dark bytes in a 20000-byte
                                 ' file give 0.05.
                                 Return b.Count(Function(x) x < 250) / b.Length
                             End Function).ToArray()
    End Function

    Private Function Run(pFile As String, pArgs As String) As String
        ' Returns the command's standard output. Reading to the end before WaitForExit keeps a
        ' full output pipe from blocking the child.
        Using p As Process = Process.Start(New ProcessStartInfo(pFile, pArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Run = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
    End Function

    <Fact>
    Public Sub 三十件の被り厚と鉄筋径は二ページずつ印刷される()
        ' Each record has thirty points, which must fill two pages; the diameter values cycle from
        ' 0 to 13 through k Mod 14.
        Transfer(Kaburi(41, Enumerable.Range(20, 30).ToArray()) & " FFFF", Type("試験"), Type("A"), Type("30"), Press("OK"))
        Transfer(Suitei(42, Enumerable.Range(0, 30).Select(Function(k) k Mod 14).ToArray()) & " FFFF", Type("試験"), Type("B"), Press("OK"))
        For Each wForm As Form In {Main().mdiChildInstance, Main().mdiChildDiameterInstance}
            Dim wPages As Double() = Print(wForm)
            Assert.Equal(2, wPages.Length)
            ' Each page must carry some ink but stay mostly white, with between 1% and 50% dark
            ' bytes.
            Assert.All(wPages, Sub(d) Assert.InRange(d, 0.01, 0.5))
        Next
    End Sub

    <Fact>
    Public Sub 測定点のない記録は一ページで印刷を終える()
        ' Empty records have a point count of zero and no point bytes, and printing must still
        ' finish after one page.
        Transfer(Kaburi(43, {}) & " FFFF", Type("試験"), Type("A"), Type("30"), Press("OK"))
        Transfer(Suitei(44, {}) & " FFFF", Type("試験"), Type("B"), Press("OK"))
        For Each wForm As Form In {Main().mdiChildInstance, Main().mdiChildDiameterInstance}
            Assert.Equal(1, Print(wForm).Length)
        Next
    End Sub

End Class
