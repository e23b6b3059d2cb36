' Loads a whole file into a byte buffer once, in the constructor, and then reads values from it
' through one cursor that every Read method advances by the width it consumes. Numeric reads copy
' a fixed-width slice starting at the cursor into a small array and decode it, mostly as
' little-endian. The chunk-size readers and ReadFloat32Rev treat bytes as big-endian, partly by
' going through hex strings and FlipHex. SavePosition and RestorePosition share one saved offset,
' so a caller can peek ahead and then rewind. The remaining members convert between byte arrays,
' hex strings, numbers, booleans and text encodings, and the readers build on them.
Imports System.IO

''' <summary>
''' Marked serializable, so a serialized instance carries the whole file buffer together with the
''' cursor and the saved position.
''' </summary>
<Serializable()> Public Class BinaryParser

    ''' <summary>
    ''' Holds the file contents. The constructor gives it FileSize + 1 elements, so index FileSize
    ''' exists and reads as zero. It stays Nothing when the file is not found.
    ''' </summary>
    Private rdByte() As Byte
    ''' <summary>
    ''' Byte count of the loaded file. Every fixed-width read uses it as the upper clamp. It stays 0
    ''' when the file is missing.
    ''' </summary>
    Private FileSize As Integer = 0
    ''' <summary>
    ''' Read cursor shared by all Read methods. Each method advances it by the bytes it consumes,
    ''' even when fewer bytes were left to copy.
    ''' </summary>
    Private CurrentOffset As Integer = 0
    Private m_InFileName As String = ""
    ''' <summary>
    ''' A single saved slot, so a second SavePosition overwrites the first.
    ''' </summary>
    Private M_SavePos As Integer = 0

    ''' <summary>
    ''' Reads the whole file in one call and closes it. A missing path leaves the object empty
    ''' instead of throwing.
    ''' </summary>
    Public Sub New(ByVal filename As String)
        If File.Exists(filename) Then
            m_InFileName = filename
            Dim fs As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read)
            FileSize = fs.Length
            ReDim rdByte(0 To FileSize)
            fs.Read(rdByte, 0, FileSize)
            CurrentOffset = 0
            fs.Close()
        End If
    End Sub

    Public ReadOnly Property size() As Integer
        Get
            Return FileSize
        End Get
    End Property

    ''' <summary>
    ''' The setter accepts any value without a range check. Fixed-width reads clamp their copy to
    ''' the data, but ReadByte indexes the buffer directly.
    ''' </summary>
    Public Property CurrentPosition() As Integer
        Get
            Return CurrentOffset
        End Get
        Set(ByVal value As Integer)
            CurrentOffset = value
        End Set
    End Property

    ''' <summary>
    ''' Pair with RestorePosition to peek ahead. For example, save at 100, read a DWord so the
    ''' cursor moves to 104, then restore to 100.
    ''' </summary>
    Public Sub SavePosition()
        M_SavePos = CurrentOffset
    End Sub

    Public Sub RestorePosition()
        CurrentOffset = M_SavePos
    End Sub

    Public Function ReadSingle() As Single
        Return ReadFloat32()
    End Function

    Public Function ReadDouble() As Double
        Return ReadFloat64()
    End Function

    ''' <summary>
    ''' Decodes a big-endian single. Bytes 3F 80 00 00 become hex "3F800000". FlipHex turns that
    ''' into "0000803F", and BitConverter on a little-endian host reads 1.0.
    ''' </summary>
    Public Function ReadFloat32Rev() As Double
        Dim FBytes(3) As Byte
        Dim FlRev As Double
        Dim startOffset As Integer = 0
        Dim endOffset As Integer = CurrentOffset + 3
        Dim cnt1 As Integer
        Dim cnt2 As Integer

        FlRev = 0.0#

        startOffset = 0
        endOffset = CurrentOffset + 3
        ' Near the end of the data, the copy stops at the last byte and the remaining FBytes slots
        ' stay zero. With FileSize 10 and the cursor at 8, only bytes 8 and 9 are copied.
        If endOffset > (FileSize - 1) Then endOffset = FileSize - 1
        cnt1 = startOffset
        For cnt2 = CurrentOffset To endOffset
            FBytes(cnt1) = rdByte(cnt2)
            cnt1 += 1
        Next
        ' Advances by the full four bytes however many were copied, so a truncated read leaves the
        ' cursor past the data.
        CurrentOffset = CurrentOffset + 4
        'guaranty endianity
        FlRev = BitConverter.ToSingle(ConvertHexToByteArray(FlipHex(ConvertByteArrayToHex(FBytes))), 0)
        Return FlRev
    End Function

    ''' <summary>
    ''' Decodes a single in host byte order with BitConverter. End-of-data clamping works as in
    ''' ReadFloat32Rev.
    ''' </summary>
    Public Function ReadFloat32() As Double
        Dim FBytes(3) As Byte
        Dim FlRev As Double
        Dim startOffset As Integer = 0
        Dim endOffset As Integer = CurrentOffset + 3

        FlRev = 0.0#

        startOffset = 0
        endOffset = CurrentOffset + 3
        If endOffset > (FileSize - 1) Then endOffset = FileSize - 1
        Dim cnt1 As Integer = startOffset
        For cnt2 As Integer = CurrentOffset To endOffset
            FBytes(cnt1) = rdByte(cnt2)
            cnt1 += 1
        Next
        CurrentOffset = CurrentOffset + 4

        FlRev = BitConverter.ToSingle(FBytes, 0)
        Return FlRev
    End Function

    ''' <summary>
    ''' Eight-byte counterpart of ReadFloat32. It clamps the same way and advances the cursor by 8.
    ''' </summary>
    Public Function ReadFloat64() As Double
        Dim FBytes(7) As Byte
        Dim FlRev As Double
        Dim startOffset As Integer = 0
        Dim endOffset As Integer = CurrentOffset + 7

        FlRev = 0.0#

        startOffset = 0
        endOffset = CurrentOffset + 7
        If endOffset > (FileSize - 1) Then endOffset = FileSize - 1

        Dim cnt1 As Integer = startOffset
        For cnt2 As Integer = CurrentOffset To endOffset
            FBytes(cnt1) = rdByte(cnt2)
            cnt1 += 1
        Next
        CurrentOffset = CurrentOffset + 8

        FlRev = BitConverter.ToDouble(FBytes, 0)
        Return FlRev
    End Function

    ''' <summary>
    ''' Combines two unsigned 16-bit words, low word first. Bytes 01 00 02 00 give 1 Or (2 &lt;&lt;
    ''' 16) = 131073.
    ''' </summary>
    Public Function ReadInt32() As Integer
        Dim lowWord As Integer = ReadWord()
        Return (ReadWord() << 16) Or lowWord
    End Function

    ''' <summary>
    ''' Two-byte little-endian unsigned value from ReadWord, in the range 0 to 65535.
    ''' </summary>
    Public Function ReadAmigaInteger() As Integer
        Return ReadWord()
    End Function

    Public Function ReadAmigaLong() As Integer
        Return ReadDWord()
    End Function

    ''' <summary>
    ''' Little-endian four-byte read combined by ConvertByteArrayToInteger. Bytes 10 00 00 00 give
    ''' 16.
    ''' </summary>
    Public Function ReadDWord() As Integer
        Dim DWord(3) As Byte
        Dim ptrDWord As Integer = 0
        Dim upperindex As Integer = CurrentOffset + 3
        If upperindex > FileSize - 1 Then upperindex = FileSize - 1
        For ctrDWord As Integer = CurrentOffset To upperindex
            DWord(ptrDWord) = rdByte(ctrDWord)
            ptrDWord += 1
        Next
        CurrentOffset = CurrentOffset + 4
        ReadDWord = ConvertByteArrayToInteger(DWord)
    End Function

    ''' <summary>
    ''' Reinterprets the unsigned word as signed. Bytes FF FF read as 65535, which becomes -1.
    ''' </summary>
    Public Function ReadShort() As Short
        Return ConvertUnsignedInt16ToShort(ReadWord())
    End Function

    ''' <summary>
    ''' Low byte first, so bytes 34 12 give &amp;H1234 = 4660. Past the end, the missing bytes stay
    ''' zero while the cursor still moves by 2.
    ''' </summary>
    Public Function ReadWord() As Integer
        Dim Word(1) As Byte
        Dim ptrWord As Integer = 0
        Dim upperindex As Integer = CurrentOffset + 1
        If upperindex > FileSize - 1 Then upperindex = FileSize - 1
        For ctrWord As Integer = CurrentOffset To upperindex
            Word(ptrWord) = rdByte(ctrWord)
            ptrWord += 1
        Next
        CurrentOffset = CurrentOffset + 2
        ReadWord = ConvertByteArrayToUInt16(Word)
    End Function

    ''' <summary>
    ''' No clamping here. Reading at FileSize returns the extra zero element, and reading beyond it
    ''' throws on the array index.
    ''' </summary>
    Public Function ReadByte() As Byte
        Dim dByte(0) As Byte
        dByte(0) = rdByte(CurrentOffset)
        CurrentOffset = CurrentOffset + 1
        ReadByte = ConvertByteArrayToByte(dByte)
    End Function

    ''' <summary>
    ''' Reads one byte at a time and appends each nonzero byte as a character. With nullterminated
    ''' set, a zero byte ends the string. strlen stops after that many bytes, zeros included; the
    ''' default -1 never matches because the count starts at 1. When nullterminated is False, zero
    ''' bytes are skipped instead of appended.
    ''' </summary>
    Public Function ReadString(Optional ByVal evenlength As Boolean = False, Optional ByVal nullterminated As Boolean = True, Optional ByVal strlen As Integer = -1) As String
        Dim acByte As Byte
        Dim tmpString As String = ""
        Dim ctrstr As Integer = 0
        ' The loop allows CurrentOffset to equal FileSize. That reads the extra zero element,
        ' which ends a null-terminated string at the buffer end.
        While CurrentOffset <= FileSize
            acByte = ReadByte()
            ctrstr = ctrstr + 1
            If acByte <> 0 Then
                tmpString = tmpString & Chr(acByte)
            Else
                If nullterminated Then
                    ' With evenlength, an odd count of consumed bytes makes the code skip one pad
                    ' byte. "AB" plus its zero is 3 bytes, so the cursor moves 4. "ABC" plus its
                    ' zero is already 4 and stops there.
                    If Not (evenlength And (ctrstr Mod 2 <> 0)) Then
                        Exit While
                    End If
                    CurrentOffset = CurrentOffset + 1
                    Exit While
                End If
            End If
            ' The same even-padding rule applies when the strlen limit is reached.
            If ctrstr = strlen Then
                If Not (evenlength And (ctrstr Mod 2 <> 0)) Then
                    Exit While
                End If
                CurrentOffset = CurrentOffset + 1
                Exit While
            End If
        End While
        Return tmpString
    End Function

    ''' <summary>
    ''' Formats 16 bytes as uppercase hex in file order, in groups of 4, 2, 2 and 8 bytes inside
    ''' braces, giving 8-4-4-16 hex digits. No bytes are swapped within a group.
    ''' </summary>
    Public Function ReadGuid() As String
        Dim i As Integer
        Dim tmpGuid As String = ""
        i = 0
        tmpGuid = tmpGuid & "{"
        For i = 1 To 4
            tmpGuid = tmpGuid & Right("0" & Hex(ReadByte()), 2)
        Next i
        tmpGuid = tmpGuid & "-"
        For i = 1 To 2
            tmpGuid = tmpGuid & Right("0" & Hex(ReadByte()), 2)
        Next i
        tmpGuid = tmpGuid & "-"
        For i = 1 To 2
            tmpGuid = tmpGuid & Right("0" & Hex(ReadByte()), 2)
        Next i
        tmpGuid = tmpGuid & "-"
        For i = 1 To 8
            tmpGuid = tmpGuid & Right("0" & Hex(ReadByte()), 2)
        Next i
        tmpGuid = tmpGuid & "}"
        Return tmpGuid
    End Function

    ''' <summary>
    ''' Reads NumItems little-endian DWords and returns them as decimal strings. Zero or a negative
    ''' NumItems returns an empty list.
    ''' </summary>
    Public Function ReadIntegerList(ByVal NumItems As Integer) As List(Of String)
        Dim RetList As New List(Of String)
        Dim RetListIndex As Integer = 0
        For i As Integer = 0 To NumItems - 1
            RetList.Add(ReadDWord.ToString)
        Next
        Return RetList
    End Function

    ''' <summary>
    ''' Same pattern with ReadFloat32, so each entry is the value formatted as a Double string in
    ''' the current culture.
    ''' </summary>
    Public Function ReadFloat32List(ByVal NumItems As Integer) As List(Of String)
        Dim RetList As New List(Of String)
        Dim RetListIndex As Integer = 0
        For i As Integer = 0 To NumItems - 1
            RetList.Add(ReadFloat32.ToString)
        Next
        Return RetList
    End Function

    ''' <summary>
    ''' Same pattern with ReadFloat64, consuming eight bytes per item.
    ''' </summary>
    Public Function ReadFloat64List(ByVal NumItems As Integer) As List(Of String)
        Dim RetList As New List(Of String)
        Dim RetListIndex As Integer = 0
        For i As Integer = 0 To NumItems - 1
            RetList.Add(ReadFloat64.ToString)
        Next
        Return RetList
    End Function

    ''' <summary>
    ''' Returns the four bytes as a big-endian hex literal string, so bytes 00 00 01 00 give
    ''' "&amp;H00000100". All-zero bytes return "0" instead.
    ''' </summary>
    Public Function Read4ByteChunkSize() As String
        Dim Word(3) As Byte
        Dim ptrWord As Integer = 0
        Dim upperindex As Integer = CurrentOffset + 3
        If upperindex > FileSize - 1 Then upperindex = FileSize - 1
        For ctrWord As Integer = CurrentOffset To upperindex
            Word(ptrWord) = rdByte(ctrWord)
            ptrWord += 1
        Next
        CurrentOffset = CurrentOffset + 4
        Read4ByteChunkSize = "&H" & ConvertByteArrayToHex(Word)
        If Read4ByteChunkSize = "&H00000000" Then Return 0
    End Function

    ''' <summary>
    ''' Big-endian, unlike ReadWord. Bytes 01 02 become hex "0102" and then 258, where ReadWord
    ''' would give 513.
    ''' </summary>
    Public Function Read2ByteChunkSize() As Long
        Dim Word(1) As Byte
        Dim ptrWord As Integer = 0
        Dim upperindex As Integer = CurrentOffset + 1
        If upperindex > FileSize - 1 Then upperindex = FileSize - 1
        For ctrWord As Integer = CurrentOffset To upperindex
            Word(ptrWord) = rdByte(ctrWord)
            ptrWord += 1
        Next
        CurrentOffset = CurrentOffset + 2
        Read2ByteChunkSize = ConvertHexToDec(ConvertByteArrayToHex(Word))
    End Function

    ''' <summary>
    ''' Decodes four bytes as ASCII text, such as a four-character chunk identifier. ASCIIEncoding
    ''' turns bytes above 127 into '?'.
    ''' </summary>
    Public Function ReadChunkHead() As String
        Dim DWord(3) As Byte
        Dim ptrDWord As Integer = 0
        Dim upperindex As Integer = CurrentOffset + 3
        If upperindex > FileSize - 1 Then upperindex = FileSize - 1
        For ctrDWord As Integer = CurrentOffset To upperindex
            DWord(ptrDWord) = rdByte(ctrDWord)
            ptrDWord += 1
        Next
        CurrentOffset = CurrentOffset + 4
        ReadChunkHead = ConvertByteArrayToString(DWord)
    End Function

    ''' <summary>
    ''' Walks the string from its rightmost character with weight 2^(Pos-1), so "101" gives 1 + 0*2
    ''' + 1*4 = 5. A non-numeric character makes CInt throw.
    ''' </summary>
    Public Function ConvertBinary2Integer(ByVal BinaryNumber As String) As Integer
        Dim Pos As Integer, Res As Integer, temp As Integer
        Dim base As Integer

        base = Len(BinaryNumber)
        For Pos = 1 To base
            temp = CInt(Mid(BinaryNumber, base - Pos + 1, 1)) * (2 ^ (Pos - 1))
            Res = Res + temp
        Next Pos
        ConvertBinary2Integer = Res
    End Function

    Public Shared Function ConvertBooleanToInteger(ByVal Bool As Boolean) As Integer
        If Bool Then
            ConvertBooleanToInteger = 1
        Else
            ConvertBooleanToInteger = 0
        End If
    End Function

    ''' <summary>
    ''' Returns 0 for any array that is not exactly one element long. A caught exception also gives
    ''' 0.
    ''' </summary>
    Public Function ConvertByteArrayToByte(ByVal A1B() As Byte) As Byte
        Dim tmpB As Integer
        Try
            If (A1B.Length <> 1) Then Return Nothing
            tmpB = A1B(0)
        Catch ex As Exception
        End Try
        ConvertByteArrayToByte = tmpB
    End Function

    ''' <summary>
    ''' Writes two uppercase hex digits per byte in array order, padding single digits, so {10, 255}
    ''' gives "0AFF".
    ''' </summary>
    Public Shared Function ConvertByteArrayToHex(ByVal dByte() As Byte) As String
        Dim retVal As String = ""
        Dim dcnt As Integer = 0
        For dcnt = 0 To UBound(dByte)
            retVal = retVal & Right("0" & Hex(dByte(dcnt)), 2)
        Next dcnt
        ConvertByteArrayToHex = retVal
    End Function

    ''' <summary>
    ''' Little-endian, with byte 0 least significant. Any length other than 4 returns 0, as does a
    ''' caught exception.
    ''' </summary>
    Public Function ConvertByteArrayToInteger(ByVal A4B() As Byte) As Long
        Dim tmpI As Long
        Try
            If A4B.Length <> 4 Then Return Nothing
            tmpI = A4B(0) + A4B(1) * &H100 + A4B(2) * 256 ^ 2 + A4B(3) * 256 ^ 3
        Catch ex As Exception
        End Try
        ConvertByteArrayToInteger = tmpI
    End Function

    ''' <summary>
    ''' UBound 1 means exactly two bytes; any other size returns 0. Byte 0 is the low byte.
    ''' </summary>
    Public Function ConvertByteArrayToUInt16(ByVal A2B() As Byte) As Integer
        Dim tmpI As Integer
        Try
            If UBound(A2B) <> 1 Then Return Nothing
            tmpI = A2B(0) + A2B(1) * &H100
        Catch ex As Exception
        End Try
        ConvertByteArrayToUInt16 = tmpI
    End Function

    ''' <summary>
    ''' Combines a little-endian pair and maps it to the signed range through
    ''' ConvertUnsignedInt16ToShort. A wrong length or a caught exception returns 0.
    ''' </summary>
    Public Function ConvertByteArrayToShort(ByVal A2B() As Byte) As Short
        Dim tmpS As Short
        Try
            If UBound(A2B) <> 1 Then Return Nothing
            Dim tmpI As Integer = A2B(0) + A2B(1) * &H100
            tmpS = ConvertUnsignedInt16ToShort(tmpI)
        Catch ex As Exception
        End Try
        ConvertByteArrayToShort = tmpS
    End Function

    ''' <summary>
    ''' Lowercases the encoding name and strips hyphens and spaces, so "UTF-8" and "utf 8" both
    ''' select UTF-8. Unknown names fall back to ASCII. "utf16" uses UnicodeEncoding, which is
    ''' little-endian.
    ''' </summary>
    Public Shared Function ConvertByteArrayToString(ByVal ByteArray() As Byte, Optional ByVal enc As String = "ascii") As String
        Select Case Replace(Replace(LCase(enc), "-", ""), " ", "")
            Case "ascii"
                Dim myAscii As New System.Text.ASCIIEncoding()
                Return myAscii.GetString(ByteArray)
            Case "utf7"
                Dim myUTF7 As New System.Text.UTF7Encoding()
                Return myUTF7.GetString(ByteArray)
            Case "utf8"
                Dim myUTF8 As New System.Text.UTF8Encoding()
                Return myUTF8.GetString(ByteArray)
            Case "utf16"
                Dim myUTF16 As New System.Text.UnicodeEncoding()
                Return myUTF16.GetString(ByteArray)
            Case "utf32"
                Dim myUTF32 As New System.Text.UTF32Encoding()
                Return myUTF32.GetString(ByteArray)
            Case Else
                Dim myAscii As New System.Text.ASCIIEncoding()
                Return myAscii.GetString(ByteArray)
        End Select
    End Function

    ''' <summary>
    ''' Returns numb zero bytes, and numb 0 gives an empty array. The result is assigned before the
    ''' loop, but it is the same array reference, so the loop's writes still reach the caller.
    ''' </summary>
    Public Function Create0ByteArray(ByVal numb As Integer) As Byte()
        Dim A1 As Integer = 0
        Dim retArr As Byte() = New Byte(0 To numb - 1) {}
        Create0ByteArray = retArr
        For A1 = 0 To (numb - 1)
            retArr(A1) = 0
        Next A1
    End Function

    ''' <summary>
    ''' Copies Length bytes starting at Start, and the result shrinks when the request runs past the
    ''' end. For 10 bytes with Start 8 and Length 4, ovborder is 2 and the result has 3 elements.
    ''' Only source indices 8 and 9 are copied, so the last element stays zero. A Start outside the
    ''' array returns the sized array unfilled.
    ''' </summary>
    Public Shared Function GetByteArraySection(ByVal dByte() As Byte, ByVal Start As Integer, ByVal Length As Integer) As Byte()
        Dim A1 As Integer = 0
        Dim retArr() As Byte
        If UBound(dByte) >= (Start + Length - 1) Then
            ReDim retArr(0 To Length - 1)
        Else
            Dim ovborder As Integer = Start + Length - 1 - UBound(dByte)
            ReDim retArr(0 To Length - ovborder)
        End If
        If Start >= 0 And Start <= UBound(dByte) Then
            For A1 = 0 To Math.Min(Length - 1, UBound(dByte) - Start)
                retArr(A1) = dByte(A1 + Start)
            Next A1
        End If
        Return retArr
    End Function

    ''' <summary>
    ''' Concatenates the two arrays. Lengths 3 and 2 give UBounds 2 and 1 and a result UBound of 4,
    ''' with bArr2 placed at indices 3 and 4.
    ''' </summary>
    Public Shared Function MergeByteArrays(ByVal bArr1() As Byte, ByVal bArr2() As Byte) As Byte()
        Dim lng1 As Integer = 0
        Dim lng2 As Integer = 0
        Dim lng3 As Integer = 0
        Dim ptr As Integer = 0
        lng1 = UBound(bArr1)
        lng2 = UBound(bArr2)
        lng3 = lng1 + lng2 + 1
        Dim retarr(lng3) As Byte
        For ptr = 0 To lng1
            retarr(ptr) = bArr1(ptr)
        Next ptr
        For ptr = 0 To lng2
            retarr(lng1 + 1 + ptr) = bArr2(ptr)
        Next ptr
        Return retarr
    End Function

    ''' <summary>
    ''' Odd-length input returns Nothing. Each pair of hex digits becomes one byte, so "0AFF" gives
    ''' {10, 255}, with ctr 1 and 3 mapping to indices 0 and 1.
    ''' </summary>
    Public Shared Function ConvertHexToByteArray(ByVal sHexStr As String) As Byte()
        If Not ((sHexStr.Length Mod 2) = 0) Then
            Return Nothing
        End If

        Dim ctr As Integer
        Dim BArr(CInt((sHexStr.Length / 2) - 1)) As Byte

        If sHexStr.Length > 2 Then
            For ctr = 1 To sHexStr.Length - 1 Step 2
                BArr((ctr - 1) / 2) = ConvertHexToDec(Mid(sHexStr, ctr, 2))
            Next
        Else
            BArr(0) = ConvertHexToDec(sHexStr)
        End If
        Return BArr
    End Function

    ''' <summary>
    ''' Scans right to left, ignoring case, with weight 16^(distance from the right end), so "1F"
    ''' gives 15 + 1*16 = 31. Any non-hex character, including an "&amp;H" prefix, yields 0.
    ''' </summary>
    Public Shared Function ConvertHexToDec(ByVal strHex As String) As Long
        Dim pos As Integer, straux As String
        Dim aux As Long
        Dim auxValue As Long, decSum As Long

        decSum = 0
        For pos = Len(strHex) To 1 Step -1
            straux = Mid$(strHex, pos, 1)
            aux = InStr("0123456789ABCDEF", UCase(straux)) - 1
            If aux >= 0 Then
                auxValue = CLng(aux * (16 ^ (Len(strHex) - pos)))
                decSum = decSum + auxValue
            Else
                decSum = 0
                ' Setting pos to 0 ends the For loop at the next step and leaves the sum at 0.
                pos = 0
            End If
        Next pos
        ConvertHexToDec = decSum
        Return ConvertHexToDec
    End Function

    ''' <summary>
    ''' Treats the hex string as big-endian: bytes are parsed in order and reversed for
    ''' BitConverter, so "3F800000" gives 1.0. Any parse or index failure is caught and returns 0.
    ''' </summary>
    Public Function ConvertHexToSingle(ByVal hexValue As String) As Single
        Try
            Dim iIdx As Integer = 0
            Dim bIdx As Integer = 0
            Dim bytes(0 To 3) As Byte
            For iIdx = 0 To hexValue.Length - 1 Step 2
                bytes(bIdx) = Byte.Parse(hexValue(iIdx) & hexValue(iIdx + 1), System.Globalization.NumberStyles.HexNumber)
                bIdx += 1
            Next
            System.Array.Reverse(bytes)
            Return BitConverter.ToSingle(bytes, 0)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads an eight-digit hex string as little-endian. "10000000" flips to "00000010", which is
    ''' 16.
    ''' </summary>
    Public Shared Function ConvertChunkSize2Dec(ByVal HexStr As String) As Integer
        'takes a 8 characters hex string and convert it to 
        'decimal LittleEndian - BigEndian and vice versa
        ConvertChunkSize2Dec = 0
        If HexStr.Length <> 8 Then Exit Function
        'flip the hexstr
        HexStr = FlipHex(HexStr)
        ConvertChunkSize2Dec = ConvertHexToDec(HexStr)
    End Function

    ''' <summary>
    ''' Reverses the order of two-digit pairs, so "A1B2C3" becomes "C3B2A1". An odd-length string
    ''' comes back unchanged.
    ''' </summary>
    Public Shared Function FlipHex(ByVal sHexStr As String) As String
        Dim retval As String = ""
        Dim ctr As Integer
        If Not ((sHexStr.Length Mod 2) = 0) Then Return sHexStr
        For ctr = sHexStr.Length - 1 To 1 Step -2
            retval = retval & Mid(sHexStr, ctr, 2)
        Next
        Return retval
    End Function

    ''' <summary>
    ''' Inverse of ConvertChunkSize2Dec: 16 pads to "00000010" and flips to "10000000". A negative
    ''' size gives "00000000".
    ''' </summary>
    Public Shared Function ConvertDec2ChunkSize(ByVal intSize As Integer) As String
        ConvertDec2ChunkSize = "00000000"
        If IsNumeric(intSize) And intSize >= 0 Then
            Dim retval As String = Right("00000000" & Hex(intSize), 8)
            retval = FlipHex(retval)
            ConvertDec2ChunkSize = retval
        End If
    End Function

    ''' <summary>
    ''' Builds the digits with repeated Mod 2 and integer division, prepending each remainder, so 6
    ''' gives "110". The Do loop runs at least once, so 0 gives "0".
    ''' </summary>
    Public Function ConvertInteger2Binary(ByVal IntegerNumber As Integer) As String
        Dim BinaryNumber As String, Temp As Integer
        Temp = IntegerNumber
        BinaryNumber = ""
        Do
            BinaryNumber = CStr(Temp Mod 2) & BinaryNumber
            Temp = Temp \ 2
        Loop Until Temp = 0
        ConvertInteger2Binary = BinaryNumber
    End Function

    Public Shared Function ConvertIntegerToBoolean(ByVal Inte As Integer) As Boolean
        If Inte = 0 Then
            ConvertIntegerToBoolean = False
        Else
            ConvertIntegerToBoolean = True
        End If
    End Function

    ''' <summary>
    ''' Inverted mapping: 0 is True and any other value is False.
    ''' </summary>
    Public Function ConvertIntegerToBooleanRev(ByVal Inte As Integer) As Boolean
        If Inte = 0 Then
            ConvertIntegerToBooleanRev = True
        Else
            ConvertIntegerToBooleanRev = False
        End If
    End Function

    ''' <summary>
    ''' Maps 0..65535 onto the signed 16-bit range, so 40000 becomes 40000 - 65536 = -25536. Values
    ''' outside 0..65535 raise VB error 6, Overflow.
    ''' </summary>
    Public Function ConvertUnsignedInt16ToShort(ByVal Value As Integer) As Short
        Const upperbound As Integer = 65536
        Const SIGNEDUPPERBOUND As Integer = 32767
        If Value < 0 Or Value >= upperbound Then Error 6
        If Value <= SIGNEDUPPERBOUND Then
            ConvertUnsignedInt16ToShort = Value
        Else
            ConvertUnsignedInt16ToShort = Value - upperbound
        End If
    End Function

    ''' <summary>
    ''' Same mapping as ConvertUnsignedInt16ToShort but on a Double with no range check, so 65535
    ''' becomes -1.
    ''' </summary>
    Public Function shiftb(ByVal Value As Double) As Double
        Const upperbound As Integer = 65536
        Const SIGNEDUPPERBOUND As Integer = 32767
        If Value <= SIGNEDUPPERBOUND Then
            shiftb = Value
        Else
            shiftb = Value - upperbound
        End If
    End Function

    ''' <summary>
    ''' Emits the bytes from last to first, two hex digits each. On a little-endian host, 1.0 gives
    ''' "3F800000", the form ConvertHexToSingle reads back.
    ''' </summary>
    Public Shared Function ConvertSingleToHex(ByVal SngValue As Single) As String
        Dim bytes() As Byte
        Dim ctr As Integer
        Dim retHex As String

        retHex = ""
        bytes = BitConverter.GetBytes(SngValue)
        For ctr = bytes.GetUpperBound(0) To 0 Step -1
            If Hex(bytes(ctr)).Length = 1 Then retHex = retHex & "0"
            retHex = retHex & Hex(bytes(ctr))
        Next ctr
        Return retHex
    End Function

    ''' <summary>
    ''' Writes two hex digits per character from its Asc code, so "AB" gives "4142".
    ''' </summary>
    Public Function ConvertStringToHex(ByVal sStr As String) As String
        Dim ctr As Integer
        Dim retval As String = ""
        For ctr = 1 To sStr.Length
            retval = retval & Right("0" & Hex(Asc(Mid(sStr, ctr, 1))), 2)
        Next
        Return retval
    End Function

    ''' <summary>
    ''' ReDim Preserve allocates a larger array and copies retarr into it, so bArr1 itself keeps its
    ''' length. bArr2 follows from index lng1 + 1.
    ''' </summary>
    Public Function StringMerge1DimArrays(ByVal bArr1() As String, ByVal bArr2() As String) As String()
        Dim retarr() As String
        Dim lng1 As Integer = 0
        Dim lng2 As Integer = 0
        Dim lng3 As Integer = 0
        Dim ptr As Integer = 0
        lng1 = UBound(bArr1)
        lng2 = UBound(bArr2)
        lng3 = lng1 + lng2 + 1
        retarr = bArr1
        ReDim Preserve retarr(lng3)
        For ptr = 0 To lng2
            retarr(lng1 + 1 + ptr) = bArr2(ptr)
        Next ptr
        Return retarr
    End Function

    'array merge for 2-dimensional string array
    Public Function StringMerge2DimArrays(ByVal bArr1(,) As String, ByVal bArr2(,) As String)
        ' ReDim Preserve can resize only the last dimension, so the arrays are joined along their
        ' second dimension. bArr2 needs at least as many rows as bArr1, because rows are indexed
        ' up to retarr's first bound.
        Dim retarr(,) As String
        Dim lng1 As Integer = 0
        Dim lng2 As Integer = 0
        Dim lng3 As Integer = 0
        Dim ptr1 As Integer = 0
        Dim ptr2 As Integer = 0
        lng1 = UBound(bArr1, 2)
        lng2 = UBound(bArr2, 2)
        lng3 = lng1 + lng2 + 1
        retarr = bArr1
        ReDim Preserve retarr(UBound(retarr, 1), lng3)
        For ptr1 = 0 To lng2
            For ptr2 = 0 To UBound(retarr, 1)
                retarr(ptr2, lng1 + 1 + ptr1) = bArr2(ptr2, ptr1)
            Next ptr2
        Next ptr1
        Return retarr
    End Function

    ''' <summary>
    ''' Inverse of ConvertByteArrayToString, with the same encoding-name normalisation and ASCII
    ''' fallback.
    ''' </summary>
    Public Shared Function ConvertStringToByteArray(ByVal str As String, Optional ByVal enc As String = "ascii") As Byte()

        Select Case Replace(Replace(LCase(enc), "-", ""), " ", "")
            Case "ascii"
                Dim myAscii As New System.Text.ASCIIEncoding()
                Return myAscii.GetBytes(str)
            Case "utf7"
                Dim myUTF7 As New System.Text.UTF7Encoding()
                Return myUTF7.GetBytes(str)
            Case "utf8"
                Dim myUTF8 As New System.Text.UTF8Encoding()
                Return myUTF8.GetBytes(str)
            Case "utf16"
                Dim myUTF16 As New System.Text.UnicodeEncoding()
                Return myUTF16.GetBytes(str)
            Case "utf32"
                Dim myUTF32 As New System.Text.UTF32Encoding()
                Return myUTF32.GetBytes(str)
            Case Else
                Dim myAscii As New System.Text.ASCIIEncoding()
                Return myAscii.GetBytes(str)
        End Select

    End Function

    ''' <summary>
    ''' Only a case-insensitive "True" gives True; "1", "yes" or an empty string all give False.
    ''' </summary>
    Public Function ConvertStringToBoolean(ByVal Str As String) As Boolean
        If StrComp(Str, "True", vbTextCompare) = 0 Then
            ConvertStringToBoolean = True
        Else
            ConvertStringToBoolean = False
        End If
    End Function


End Class
