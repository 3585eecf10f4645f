''''' clsString
Option Explicit On
Option Strict On

Public Class clsString

#Region "生成文字列の参照"

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is longer:
    ''' Left("abc", 5) gives "abc".
    ''' </summary>
    Public Shared Function Left(stTarget As String, iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function


    ''' <summary>
    ''' iStart is 1-based: Mid("abcde", 2) gives "bcde". A start past the end gives an empty string.
    ''' </summary>
    Public Shared Function Mid(stTarget As String,
                           iStart As Integer) As String

        If iStart <= stTarget.Length Then
            Return stTarget.Substring(iStart - 1)
        Else
            Return String.Empty
        End If

    End Function

    Public Shared Function Mid(stTarget As String,
                           iStart As Integer,
                           iLength As Integer) As String

        If iStart <= stTarget.Length Then
            ' A length running past the end is cut to the remaining characters: Mid("abcde", 4, 5)
            ' gives "de".
            If iStart + iLength - 1 <= stTarget.Length Then
                Return stTarget.Substring(iStart - 1, iLength)
            Else
                Return stTarget.Substring(iStart - 1)
            End If

        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Takes the last iLength characters, returning the whole string when iLength is larger.
    ''' </summary>
    Public Shared Function Right(stTarget As String, iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function

#End Region

    Public Shared Function LenB(stTarget As String) As Integer
        ' Counts bytes in Shift_JIS, where double-byte characters count as 2.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    Public Shared Function ToRoundUp(dValue As Double, iDigits As Integer) As Double

        Dim dwk As Double
        dwk = Math.Pow(10, iDigits)

        ' Rounds away from zero at iDigits places: 1.231 with 2 digits gives Ceiling(123.1)/100 =
        ' 1.24, and -1.231 gives -1.24.
        If dValue > 0.0 Then
            Return Math.Ceiling(dValue * dwk) / dwk
        Else
            Return Math.Floor(dValue * dwk) / dwk
        End If

    End Function

End Class
