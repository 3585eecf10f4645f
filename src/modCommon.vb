' Holds the program's shared global state and the conversions used around it. Structures describe
' serial-port settings, operator and site details, one received measurement with its per-point
' readings, and byte-array layouts that mirror those records field by field. Module-level arrays
' of these structures are shared by the rest of the program. Lookup functions translate between
' diameter indexes and their labels, and between mode indexes and mode labels. DepthCal turns a
' pair of raw readings into a depth by searching the calibration table in gDepthData, so that
' table must be filled and M1S1toS2 set before DepthCal is called.
Imports Microsoft.VisualBasic.PowerPacks

Public Module modCommon
    ''' <summary>
    ''' Serial-port parameters; InitializeRegistry seeds matching registry values such as 115200
    ''' baud, parity "n", 8 data bits, 1 stop bit and a timeout of 30.
    ''' </summary>
    Public Structure sCOMPortSetting
        Dim COMPortName As String
        Dim COMPort As Integer
        Dim BaudRate As Integer
        Dim ParityBit As String
        Dim DataBit As Integer
        Dim StopBit As Integer
        Dim Handshake As String
        Dim TimeOut As Integer
    End Structure
    ''' <summary>
    ''' Single shared instance; because it is a structure, a copy assigned to a local variable does
    ''' not write changes back to this global.
    ''' </summary>
    Public gCOMPortSetting As New sCOMPortSetting

    Public Structure sMeasurementInformation
        Dim Ver As String
        Dim Measurer As String
        Dim MeasurementPlace As String
        Dim SettingAllowancePuttingOnThickness As Integer
    End Structure
    Public gMeasurementInformation As New sMeasurementInformation

    Public Structure sJpegSaveSetting
        Dim CSVSaveOnOffFlg As Integer
    End Structure
    Public gJpegSaveSetting As New sJpegSaveSetting

    ''' <summary>
    ''' DepthCal subtracts this from the truncated depth whenever its Extension byte is nonzero, so
    ''' 45 becomes 42.
    ''' </summary>
    Public Const ExtensionValue As Integer = 3

    ''' <summary>
    ''' One reading point in a measurement: two raw readings, a mode and a diameter index, X/Y
    ''' coordinates and an extension flag byte.
    ''' </summary>
    Public Structure sData
        Dim DataActiveFlg As Integer
        Dim DataValue As Integer
        Dim ADData1 As Double
        Dim ADData2 As Double
        Dim Diameter As Integer
        Dim Mode As Integer
        Dim CoordinatesX As Long
        Dim CoordinatesY As Long
        Dim ExtensionMode As Byte
    End Structure
    Public Structure sDiameterData
        Dim Diameter As Integer
        Dim DiameterMM As Double
        Dim DataValue As Integer
    End Structure
    ''' <summary>
    ''' One received measurement: header text, summary statistics over its points, and the per-point
    ''' Data and DiameterData arrays. Those arrays start unallocated and must be sized with ReDim
    ''' before use.
    ''' </summary>
    Public Structure sReceptionData
        Dim MeasurementNo As Integer
        Dim MeasurementNoFlg As Boolean
        Dim SaveFlg As Boolean
        Dim DataDiscernment As String
        Dim Version As String
        Dim Measurer As String
        Dim MeasurementPlace As String
        Dim MakeDate As String
        Dim MeasurementDate As String
        Dim MeasurementTime As String
        Dim SettingAllowancePuttingOnThickness As Integer
        Dim DataNo As String
        Dim DataCnt As Integer
        Dim DataActiveCnt As Integer
        Dim MaxValue As Integer
        Dim MinValue As Integer
        Dim AverageValue As Integer
        Dim MaxValue_MinValue As Integer
        Dim StandardDeviation As Single
        Dim Data() As sData
        Dim DiameterData() As sDiameterData

        Dim TDLFileName As String
    End Structure
    ''' <summary>
    ''' Dynamic arrays with no bounds until their users ReDim them.
    ''' </summary>
    Public gReceptionData() As sReceptionData
    Public gDefaultData() As sReceptionData

    ''' <summary>
    ''' Raw byte layout parallel to sReceptionData, one byte array per field. No lengths are fixed
    ''' here, so each array must be allocated before it is filled.
    ''' </summary>
    Public Structure sTDLFiles
        Dim DataDiscernment() As Byte
        Dim Measurer() As Byte
        Dim MeasurementPlace() As Byte
        Dim MakeDate() As Byte
        Dim MeasurementDate() As Byte
        Dim MeasurementTime() As Byte
        Dim SettingAllowancePuttingOnThickness As Byte
        Dim DataNo() As Byte
        Dim DataCnt() As Byte
        Dim MaxValue As Byte
        Dim MinValue As Byte
        Dim AverageValue As Byte
        Dim MaxValue_MinValue As Byte
        Dim StandardDeviation() As Byte
        Dim DataValue() As Byte
        Dim ADData1() As sADData
        Dim ADData2() As sADData
        Dim Diameter() As Byte
        Dim Mode() As Byte
        Dim ExtensionMode() As Byte
        Dim Dummy1() As sDummy
        Dim DataActiveFlg() As Byte
    End Structure
    Public gTDLFiles() As sTDLFiles
    ''' <summary>
    ''' Byte-array counterpart of the header fields, plus a single DiameterData byte block.
    ''' </summary>
    Public Structure sTDLDiameterFiles
        Dim DataDiscernment() As Byte
        Dim Measurer() As Byte
        Dim MeasurementPlace() As Byte
        Dim MakeDate As Byte()
        Dim MeasurementDate() As Byte
        Dim MeasurementTime() As Byte
        Dim DataNo() As Byte
        Dim DataCnt() As Byte
        Dim DiameterData() As Byte
        Dim Dummy1() As sDummy
    End Structure
    Public gTDLDiameterFiles() As sTDLDiameterFiles
    ''' <summary>
    ''' Calibration table searched by DepthCal. gDepthDataCnt is kept alongside it, but DepthCal
    ''' bounds its search with UBound instead.
    ''' </summary>
    Public gDepthData() As sDepthData
    Public gDepthDataCnt As Long
    ''' <summary>
    ''' Threshold on the first raw reading that makes DepthCal switch between its two curves;
    ''' InitializeRegistry seeds its registry value as 30000.
    ''' </summary>
    Public M1S1toS2 As Long
    Public gMeasurementDataCnt As Integer
    Public gMeasurementDataStartNo As Integer
    Public gJpegSelectData() As Integer

    ''' <summary>
    ''' Maps a diameter index from 0 to 13 to its label, so 4 gives "D16"; any other index,
    ''' including a negative one, gives an empty string.
    ''' </summary>
    Public Function fsExpectationReinforcedConcreteDiameter(pExpectationReinforcedConcreteDiameter As Integer) As String
        Select Case pExpectationReinforcedConcreteDiameter
            Case 0
                fsExpectationReinforcedConcreteDiameter = "D06"
            Case 1
                fsExpectationReinforcedConcreteDiameter = "D08"
            Case 2
                fsExpectationReinforcedConcreteDiameter = "D10"
            Case 3
                fsExpectationReinforcedConcreteDiameter = "D13"
            Case 4
                fsExpectationReinforcedConcreteDiameter = "D16"
            Case 5
                fsExpectationReinforcedConcreteDiameter = "D19"
            Case 6
                fsExpectationReinforcedConcreteDiameter = "D22"
            Case 7
                fsExpectationReinforcedConcreteDiameter = "D25"
            Case 8
                fsExpectationReinforcedConcreteDiameter = "D29"
            Case 9
                fsExpectationReinforcedConcreteDiameter = "D32"
            Case 10
                fsExpectationReinforcedConcreteDiameter = "D35"
            Case 11
                fsExpectationReinforcedConcreteDiameter = "D38"
            Case 12
                fsExpectationReinforcedConcreteDiameter = "D41"
            Case 13
                fsExpectationReinforcedConcreteDiameter = "D51"
            Case Else
                fsExpectationReinforcedConcreteDiameter = ""
        End Select
    End Function

    ''' <summary>
    ''' Inverse of fsExpectationReinforcedConcreteDiameter, so "D16" gives 4; an unrecognised label,
    ''' including an empty string, gives 15, which lies outside the 0 to 13 range.
    ''' </summary>
    Public Function fiExpectationReinforcedConcreteDiameter(pExpectationReinforcedConcreteDiameter As String) As Integer
        Select Case pExpectationReinforcedConcreteDiameter
            Case "D06"
                fiExpectationReinforcedConcreteDiameter = 0
            Case "D08"
                fiExpectationReinforcedConcreteDiameter = 1
            Case "D10"
                fiExpectationReinforcedConcreteDiameter = 2
            Case "D13"
                fiExpectationReinforcedConcreteDiameter = 3
            Case "D16"
                fiExpectationReinforcedConcreteDiameter = 4
            Case "D19"
                fiExpectationReinforcedConcreteDiameter = 5
            Case "D22"
                fiExpectationReinforcedConcreteDiameter = 6
            Case "D25"
                fiExpectationReinforcedConcreteDiameter = 7
            Case "D29"
                fiExpectationReinforcedConcreteDiameter = 8
            Case "D32"
                fiExpectationReinforcedConcreteDiameter = 9
            Case "D35"
                fiExpectationReinforcedConcreteDiameter = 10
            Case "D38"
                fiExpectationReinforcedConcreteDiameter = 11
            Case "D41"
                fiExpectationReinforcedConcreteDiameter = 12
            Case "D51"
                fiExpectationReinforcedConcreteDiameter = 13
            Case Else
                fiExpectationReinforcedConcreteDiameter = 15
        End Select
    End Function

    ''' <summary>
    ''' Index 1 and index 2 give the two mode labels; 3 gives "-", the mode that DepthCal skips;
    ''' anything else gives an empty string.
    ''' </summary>
    Public Function fIndextoMode(pIndex As Integer) As String
        Select Case pIndex
            Case 1
                fIndextoMode = "浅"
            Case 2
                fIndextoMode = "深"
            Case 3
                fIndextoMode = "-"
            Case Else
                fIndextoMode = ""
        End Select
    End Function

    ''' <summary>
    ''' Only the two mode labels map back, to 1 and 2; "-" and any other text give 99, so index 3
    ''' does not survive a round trip through fIndextoMode.
    ''' </summary>
    Public Function fModetoIndex(pMode As String) As Integer
        Select Case pMode
            Case "浅"
                fModetoIndex = 1
            Case "深"
                fModetoIndex = 2
            Case Else
                fModetoIndex = 99
        End Select
    End Function
    ''' <summary>
    ''' Wrapper that lets one field hold an array of byte arrays, as sTDLFiles.ADData1 does.
    ''' </summary>
    Public Structure sADData
        Dim ADData() As Byte
    End Structure
    Public Structure sDummy
        Dim Dummy() As Byte
    End Structure
    Public gDefaultCOMPort As String
    ''' <summary>
    ''' One calibration entry keyed by Mode and Diameter label. DepthCal uses the cubic coefficients
    ''' a1 to d1 when the first reading is above M1S1toS2, and a2 to d2 with the second reading
    ''' otherwise.
    ''' </summary>
    Public Structure sDepthData
        Dim Mode As Integer
        Dim Diameter As String
        Dim a1 As Double
        Dim b1 As Double
        Dim c1 As Double
        Dim d1 As Double
        Dim a2 As Double
        Dim b2 As Double
        Dim c2 As Double
        Dim d2 As Double
    End Structure
    Public gDefaultDepthData() As sDepthData

    ''' <summary>
    ''' Deletes a file and swallows any exception, such as a missing file, so callers get no
    ''' indication of failure.
    ''' </summary>
    Public Sub FileDelete(pFile As String)
        Try
            My.Computer.FileSystem.DeleteFile(pFile)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Named like an ini file and its sections; the IniFileRead and IniFileWrite helpers accept
    ''' such names but store values under a registry key.
    ''' </summary>
    Public Const INI_FILE As String = "鉄測DataLinker.ini"
    Public Const INI_FILE_DAIKOUMOKU_COM As String = "COMPortSetting"
    Public Const INI_FILE_DAIKOUMOKU_COMMON As String = "Common"
    Public Const INI_FILE_DAIKOUMOKU_DEPTHTABLE As String = "DepthTable"

    ''' <summary>
    ''' Converts two raw readings into a depth. It takes the first gDepthData entry whose Mode and
    ''' Diameter match, picks one reading by comparing pADData1 with M1S1toS2, and evaluates a cubic
    ''' in the base-10 logarithm of that reading. The result is truncated toward zero, then reduced
    ''' by ExtensionValue when Extension is nonzero.
    ''' </summary>
    Public Function DepthCal(ByVal pMode As Integer, ByVal pDiameter As String, ByVal pADData1 As Double, ByVal pADData2 As Double, ByVal Extension As Byte) As Long
        Dim i As Long
        Dim ADDataLog10 As Double
        Dim DataDepth As Double
        DepthCal = 0
        Try
            ' Mode 3 skips the calculation entirely, so its result stays 0.
            If pMode = 3 Then
            Else
                ' When no row matches, DataDepth stays 0, so the result is 0, or -3 when Extension
                ' is set.
                For i = 0 To UBound(gDepthData) - 1
                    With gDepthData(i)
                        If .Mode = pMode And .Diameter = pDiameter Then
                            ' With the threshold at 30000, a pADData1 of 50000 uses the first
                            ' curve on log10 of about 4.7, while a pADData1 of 1000 uses the
                            ' second curve on pADData2.
                            If pADData1 > M1S1toS2 Then
                                ADDataLog10 = Math.Log10(pADData1)
                                ' Worked example: log10(1000) = 3, so coefficients a1 = 0, b1 = 0,
                                ' c1 = 10 and d1 = 5 give a depth of 35.
                                DataDepth = .a1 * (ADDataLog10 ^ 3) + .b1 * (ADDataLog10 ^ 2) + .c1 * ADDataLog10 + .d1
                            Else
                                ADDataLog10 = Math.Log10(pADData2)
                                DataDepth = .a2 * (ADDataLog10 ^ 3) + .b2 * (ADDataLog10 ^ 2) + .c2 * ADDataLog10 + .d2
                            End If
                            Exit For
                        End If
                    End With
                Next
                If Extension = 0 Then
                    ' Fix truncates toward zero, so 45.8 gives 45 and -2.6 gives -2.
                    DepthCal = CLng(Fix(DataDepth))
                Else
                    DepthCal = CLng(Fix(DataDepth)) - ExtensionValue
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as an unallocated gDepthData, leaves the return value at the 0 set
            ' above.
            Err.Clear()
        End Try
    End Function
End Module
