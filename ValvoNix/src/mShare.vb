' Decodes fields from raw byte buffers into integers, text, hex strings and BCD strings, and also
' holds two string helpers. Each Byte function first copies Length bytes from StartIndex into its
' own array, may reverse that copy for byte order, and then formats the copy, so SourceData is
' only read. Most of them wrap the work in Try and turn any failure, such as a range past the end
' of SourceData, into an empty string or a fixed message. ByteToInt32, HexStringToAsciiString and
' UnixToDateTime let exceptions reach the caller. ByteToBig5 calls Is_Big5_Encoding before it
' decodes.
Imports System.Text

Public Module mShare

    Public Function HexStringToAsciiString(ByVal hexString As String) As String
        ' Splits on spaces and turns each token, read as a hex number, into its character, so "48
        ' 69" gives "Hi". A token that is not valid hex throws, because nothing here catches it.
        Dim hex_str_array = hexString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        For i = 0 To hex_str_array.Length - 1
            hex_str_array(i) = Chr(CInt(String.Format("&h{0}", hex_str_array(i))))
        Next
        Return String.Join(String.Empty, hex_str_array)
    End Function
    Public Function ByteToInt32(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer, Optional ByVal Use_LittleEndian As Boolean = False) As Int32
        Dim RtVal As Int32 = 0
        Dim sTempData(Length - 1) As Byte
        Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
        ' With the default False the copy is reversed before it is read as a big-endian hex
        ' number, so {01,02} gives 513, while True gives 258.
        If Not Use_LittleEndian Then
            Array.Reverse(sTempData)
        End If
        Dim StrSignal As String = BitConverter.ToString(sTempData, 0, Length).Replace("-", "")
        ' Four bytes with the top bit set come out negative: "FFFFFFFF" gives -1. More than four
        ' bytes overflow Int32, and that exception is not caught here.
        RtVal = Convert.ToInt32(StrSignal, 16)
        Return RtVal
    End Function
    Public Function ByteToASCII(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            Dim iData As Integer
            For i As Integer = 0 To Length - 1
                iData = Convert.ToInt32(CStr(sTempData(i)), 10)
                ' Zero bytes are skipped rather than ending the string, so {41,00,42} gives "AB".
                If iData > 0 Then
                    RtVal = RtVal & Chr(iData)
                End If
            Next
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToCHT(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' Big5 (code page 950) decoding keeps null bytes in the result.
            Dim obj_Big5 = Encoding.GetEncoding(950)
            RtVal = obj_Big5.GetString(sTempData)
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToBig5(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' The bytes are decoded only when they survive a round trip through code page 950.
            ' Otherwise a fixed message is returned.
            If Is_Big5_Encoding(sTempData) Then
                Dim objEnd As Encoding = Encoding.GetEncoding(950)
                ' Null, control codes 1 to 3, tabs and spaces are all removed. If nothing is left,
                ' a fixed placeholder is returned instead of an empty string. The same text is
                ' decoded again on the next branch.
                If objEnd.GetString(sTempData).Replace(vbNullChar, "").Replace(ChrW(1), "").Replace(ChrW(2), "").Replace(ChrW(3), "").Replace(vbTab, "").Replace(" ", "").Length = 0 Then
                    RtVal = "空字串"
                Else
                    RtVal = objEnd.GetString(sTempData).Replace(vbNullChar, "").Replace(ChrW(1), "").Replace(ChrW(2), "").Replace(ChrW(3), "").Replace(vbTab, "").Replace(" ", "")
                End If
                Return RtVal
            Else
                Return "此Byte陣列非Big5編碼"
            End If
        Catch ex As Exception
            ' Failures return fixed messages, not an empty string, so the result is never empty
            ' and callers cannot detect errors by checking for emptiness.
            Return "此Byte陣列轉換Big5編碼發生異常"
        End Try
    End Function
    Public Function Is_Big5_Encoding(bytes As Byte()) As Boolean
        Dim big5Encoding As Encoding = Encoding.GetEncoding(950)
        ' Decodes the bytes, re-encodes the text and compares the two byte counts. Equal counts
        ' are taken as valid Big5; a count that changes means the decode did not map the bytes one
        ' for one.
        If bytes.Length = big5Encoding.GetByteCount(big5Encoding.GetString(bytes)) Then
            Return True
        End If
        Return False
    End Function
    Public Function ByteToBCD_Date(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' Each byte holds two BCD digits, and Hex prints them as they are. So
            ' {20,23,03,15,09,05,30} gives "2023/03/15 09:05:30". Lengths other than 7, 4 or 2
            ' return an empty string.
            Select Case Length
                Case 7
                    Dim s年 As String = Hex(sTempData(0)).PadLeft(2, "0"c)
                    Dim s年_2 As String = Hex(sTempData(1)).PadLeft(2, "0"c)
                    Dim s月 As String = Hex(sTempData(2)).PadLeft(2, "0"c)
                    Dim s日 As String = Hex(sTempData(3)).PadLeft(2, "0"c)
                    Dim s時 As String = Hex(sTempData(4)).PadLeft(2, "0"c)
                    Dim s分 As String = Hex(sTempData(5)).PadLeft(2, "0"c)
                    Dim s秒 As String = Hex(sTempData(6)).PadLeft(2, "0"c)
                    RtVal = s年 & s年_2 & "/" & s月 & "/" & s日 & " " & s時 & ":" & s分 & ":" & s秒
                Case 4
                    Dim s年 As String = Hex(sTempData(0)).PadLeft(2, "0"c)
                    Dim s年_2 As String = Hex(sTempData(1)).PadLeft(2, "0"c)
                    Dim s月 As String = Hex(sTempData(2)).PadLeft(2, "0"c)
                    Dim s日 As String = Hex(sTempData(3)).PadLeft(2, "0"c)
                    ' The 4-byte form has no separators, so {20,23,03,15} gives "20230315".
                    RtVal = s年 & s年_2 & s月 & s日
                Case 2
                    Dim iValue1 As String = Hex(sTempData(0)).PadLeft(2, "0"c)
                    Dim iValue2 As String = Hex(sTempData(1)).PadLeft(2, "0"c)
                    RtVal = iValue1 & iValue2
            End Select
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToHex_for_Custom(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer, Optional ByVal Use_LittleEndian As Boolean = False, Optional Connect_Char As String = "") As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' Reverses only when Use_LittleEndian is True, the opposite of ByteToInt32.
            ' Connect_Char goes between bytes but never after the last one, so {0A,FF} with "-"
            ' gives "0A-FF", or "FF-0A" when reversed.
            If Use_LittleEndian Then
                Array.Reverse(sTempData)
            End If
            For i As Integer = 0 To sTempData.Length - 1
                If i < sTempData.Length - 1 Then
                    RtVal = RtVal & Hex(sTempData(i)).PadLeft(2, "0"c) & Connect_Char
                Else
                    RtVal = RtVal & Hex(sTempData(i)).PadLeft(2, "0"c)
                End If
            Next
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToHex(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' Whether the bytes are reversed depends on the host's byte order, not on any
            ' parameter.
            If BitConverter.IsLittleEndian Then
                Array.Reverse(sTempData)
            End If
            For i As Integer = 0 To sTempData.Length - 1
                RtVal = RtVal & Hex(sTempData(i)).PadLeft(2, "0"c)
            Next
            ' Only leading zero digits are dropped, so {01,00,0A} on a little-endian host gives
            ' "A0001" and all zeros give "0".
            RtVal = RtVal.TrimStart("0"c)
            If RtVal = String.Empty Then RtVal = "0"
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToHex_FillZero(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' Same ordering as ByteToHex but with no zero trimming, so {01,00,0A} gives "0A0001"
            ' on a little-endian host.
            If BitConverter.IsLittleEndian Then
                Array.Reverse(sTempData)
            End If
            For i As Integer = 0 To sTempData.Length - 1
                RtVal = RtVal & Hex(sTempData(i)).PadLeft(2, "0"c)
            Next
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function ByteToBCD_Position(ByRef SourceData As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer, Optional ByVal Use_LittleEndian As Boolean = True, Optional ByVal FillZero As Boolean = True) As String
        Try
            Dim RtVal As String = String.Empty
            Dim sTempData(Length - 1) As Byte
            Array.Copy(SourceData, StartIndex, sTempData, 0, Length)
            ' The default True keeps the bytes in order; False reverses them before the digits are
            ' read.
            If Not Use_LittleEndian Then
                Array.Reverse(sTempData)
            End If
            Dim strValue1 As String = String.Empty, strValue2 As String = String.Empty
            Dim blnBegin As Boolean = False, s1Zero As String = String.Empty
            For index1 As Integer = 0 To Length - 1
                strValue1 = Hex(sTempData(index1))
                strValue2 = strValue2 & strValue1.PadLeft(2, "0"c)
            Next
            ' Once the first nonzero digit is seen, every later digit is kept, including zeros. So
            ' {00,12,05} gives "001205" and then "1205", and all zeros give "0" below.
            For index2 As Integer = 0 To strValue2.Length - 1
                s1Zero = strValue2.Substring(index2, 1)
                If s1Zero <> "0" Then
                    blnBegin = True
                End If
                If blnBegin Then
                    RtVal = RtVal & s1Zero
                End If
            Next
            If String.IsNullOrEmpty(RtVal) Then
                RtVal = "0"
            End If
            Return RtVal
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function UnixToDateTime(ByVal strUnixTimestamp As String) As DateTime

        ' CDbl parses by the current culture and accepts fractional seconds. The result has an
        ' unspecified Kind, so "86400" gives midnight one day after the epoch start, with no time
        ' zone attached.
        Dim s2 As Double = CDbl(strUnixTimestamp)
        Dim dtDateTime As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Return dtDateTime.AddSeconds(s2)
    End Function

End Module
