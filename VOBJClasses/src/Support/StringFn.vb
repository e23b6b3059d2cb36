Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Support
    ''' <summary>
    ''' String, file, registry and message helpers shared by the library and the sample program.
    ''' The hex and byte helpers forward to the Shared converters of BinaryParser.
    ''' </summary>
    Public Module StringFn

        Private Const SettingsAppName As String = "VOBJToolClass"

        ' Status codes in element 0 of the WriteFile result. Callers treat -4, 3 and 5 as
        ' "nothing written" and every other code as a written file.
        Private Const WF_WRITTEN As String = "0"            ' no file existed
        Private Const WF_OVERWRITTEN As String = "1"        ' an existing file was replaced
        Private Const WF_RENAMEDNEW As String = "2"         ' written under a free name_N.ext
        Private Const WF_SKIPPED As String = "3"            ' file exists and was left alone
        Private Const WF_RENAMEDEXISTING As String = "4"    ' old file moved to name_N.ext first
        Private Const WF_CANCELLED As String = "5"          ' the user pressed Cancel
        Private Const WF_FAILED As String = "-4"            ' the write raised an error

#Region "Messages"
        ''' <summary>
        ''' Same switch as Main.DebugEnabled; DebugWrite only stores lines while it is on.
        ''' </summary>
        Public Property DebugOn() As Boolean
            Get
                Return Main.DebugEnabled
            End Get
            Set(ByVal value As Boolean)
                Main.DebugEnabled = value
            End Set
        End Property

        ''' <summary>
        ''' Adds msg to the debug stack of Main.sysMessages when debugging is on.
        ''' </summary>
        Public Sub DebugWrite(ByVal msg As String)
            If Not DebugOn Then Return
            If Main.sysMessages Is Nothing Then Main.sysMessages = New Messages
            Main.sysMessages.AddDebug(msg)
        End Sub

        ''' <summary>
        ''' Reports ex as an error message naming where it happened; the full exception text
        ''' (stack trace, inner exceptions) goes to the debug messages.
        ''' </summary>
        Public Sub HandleException(ByVal Location As String, ByVal ex As Exception, Optional ByVal Info As String = "")
            If Main.sysMessages Is Nothing Then Main.sysMessages = New Messages
            Dim msg As String = "[b]Exception[/b] in " & Location & ": "
            If ex Is Nothing Then
                msg &= "(no exception details)"
            Else
                msg &= ex.Message
            End If
            If Info <> "" Then msg &= " (" & Info & ")"
            Main.sysMessages.AddError(msg)
            If ex IsNot Nothing Then DebugWrite(ex.ToString)
        End Sub
#End Region

#Region "Text preparation"
        ''' <summary>
        ''' Normalises text for the line-based importers: every line break becomes CR LF, tabs and
        ''' runs of blanks become one space, lines are trimmed and empty lines are dropped.
        ''' </summary>
        Public Function GeneralCleanUp(ByVal str As String) As String
            If str Is Nothing Then Return ""
            Dim lines() As String = str.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
            Dim kept As New List(Of String)
            For Each ln As String In lines
                ln = Regex.Replace(ln, "[ \t\f\v]+", " ").Trim()
                If ln <> "" Then kept.Add(ln)
            Next
            Return String.Join(vbCrLf, kept.ToArray())
        End Function

        ''' <summary>
        ''' Removes comments: from LineComment to the end of its line (the line break stays) and
        ''' from BlockStart through BlockEnd, which may span lines. An empty marker is not used.
        ''' </summary>
        Public Function CommentStripper(ByVal str As String, Optional ByVal LineComment As String = "#", Optional ByVal BlockStart As String = "", Optional ByVal BlockEnd As String = "") As String
            If str Is Nothing Then Return ""
            Dim useLine As Boolean = Not String.IsNullOrEmpty(LineComment)
            Dim useBlock As Boolean = Not String.IsNullOrEmpty(BlockStart) AndAlso Not String.IsNullOrEmpty(BlockEnd)
            If Not (useLine Or useBlock) Then Return str

            Dim sb As New System.Text.StringBuilder(str.Length)
            Dim i As Integer = 0
            While i < str.Length
                If useBlock AndAlso String.CompareOrdinal(str, i, BlockStart, 0, BlockStart.Length) = 0 Then
                    Dim e As Integer = str.IndexOf(BlockEnd, i + BlockStart.Length, StringComparison.Ordinal)
                    ' An unterminated block comment runs to the end of the text.
                    If e < 0 Then Exit While
                    i = e + BlockEnd.Length
                ElseIf useLine AndAlso String.CompareOrdinal(str, i, LineComment, 0, LineComment.Length) = 0 Then
                    Dim e As Integer = str.IndexOfAny(New Char() {CChar(vbCr), CChar(vbLf)}, i)
                    If e < 0 Then Exit While
                    i = e
                Else
                    sb.Append(str(i))
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' The trimmed text after the first CommentChar, e.g. "Data 1,2,3;note" gives "note";
        ''' "" when there is none.
        ''' </summary>
        Public Function ParseComment(ByVal str As String, ByVal CommentChar As String) As String
            If String.IsNullOrEmpty(str) OrElse String.IsNullOrEmpty(CommentChar) Then Return ""
            Dim p As Integer = str.IndexOf(CommentChar, StringComparison.Ordinal)
            If p < 0 Then Return ""
            Return str.Substring(p + CommentChar.Length).Trim()
        End Function

        ''' <summary>
        ''' Prepares a definition line for parsing: cuts the comment, removes the leading keyword
        ''' (any case) and the blanks around each separator; a blank separator collapses runs of
        ''' blanks. "Data 1, 2, 3 ;x" with "Data" and "," gives "1,2,3". Returns text starting with
        ''' "ERROR!" when no data is left.
        ''' </summary>
        Public Function StrInputPrep(ByVal str As String, ByVal keyw As String, ByVal sep As String, ByVal CommentChar As String) As String
            Dim org As String = str
            If str Is Nothing Then str = ""
            If Not String.IsNullOrEmpty(CommentChar) Then
                Dim p As Integer = str.IndexOf(CommentChar, StringComparison.Ordinal)
                If p >= 0 Then str = str.Substring(0, p)
            End If
            str = str.Replace(vbTab, " ").Trim()
            If Not String.IsNullOrEmpty(keyw) AndAlso str.StartsWith(keyw, StringComparison.OrdinalIgnoreCase) Then
                str = str.Substring(keyw.Length).Trim()
            End If
            If Not String.IsNullOrEmpty(sep) Then
                If sep.Trim() = "" Then
                    str = Regex.Replace(str, "\s+", sep)
                Else
                    str = Regex.Replace(str, "\s*" & Regex.Escape(sep) & "\s*", sep)
                End If
            End If
            If str = "" Then
                Return String.Format("ERROR! No values found after '{0}' in line '{1}'.", keyw, org)
            End If
            Return str
        End Function

        ''' <summary>
        ''' Splits str at sep (at commas, semicolons and blanks when sep is empty).
        ''' </summary>
        Private Function SplitValues(ByVal str As String, ByVal sep As String) As String()
            If str Is Nothing Then Return New String() {}
            If String.IsNullOrEmpty(sep) Then
                Return Regex.Split(str.Trim(), "[\s,;]+")
            End If
            Return str.Split(New String() {sep}, StringSplitOptions.None)
        End Function

        ''' <summary>
        ''' Parses one number with "." as decimal separator, whatever the machine culture.
        ''' </summary>
        Private Function ParseDouble(ByVal s As String, ByRef d As Double) As Boolean
            Return Double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, d)
        End Function

        ''' <summary>
        ''' The numbers of a separated list, e.g. "1.5,-2,3e1" gives {1.5, -2, 30}. A part that
        ''' is not a number gives 0.
        ''' </summary>
        Public Function MakeDArray(ByVal str As String, ByVal sep As String) As Double()
            Dim parts() As String = SplitValues(str, sep)
            Dim res(parts.Length - 1) As Double
            For i As Integer = 0 To parts.Length - 1
                If Not ParseDouble(parts(i), res(i)) Then res(i) = 0
            Next
            Return res
        End Function

        ''' <summary>
        ''' Whole numbers of a separated list, rounded: "3, 4.6" gives {3, 5}. A part that is not
        ''' a number (or is out of Integer range) gives 0.
        ''' </summary>
        Public Function MakeIArray(ByVal str As String, ByVal sep As String) As Integer()
            Return MakeWholeArray(str, sep, 0)
        End Function

        ''' <summary>
        ''' Byte-sized values such as colour components, as Integer so the caller can range check
        ''' them: "255,128,300" gives {255, 128, 300}. A part that is not a number gives -1, which
        ''' fails a 0..255 check.
        ''' </summary>
        Public Function MakeBArray(ByVal str As String, ByVal sep As String) As Integer()
            Return MakeWholeArray(str, sep, -1)
        End Function

        Private Function MakeWholeArray(ByVal str As String, ByVal sep As String, ByVal invalid As Integer) As Integer()
            Dim parts() As String = SplitValues(str, sep)
            Dim res(parts.Length - 1) As Integer
            Dim d As Double
            For i As Integer = 0 To parts.Length - 1
                If ParseDouble(parts(i), d) AndAlso d >= Integer.MinValue AndAlso d <= Integer.MaxValue Then
                    res(i) = CInt(Math.Round(d))
                Else
                    res(i) = invalid
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Replaces every character that Windows forbids in file names with "_".
        ''' </summary>
        Public Function LocFnReplaceInvFNChars(ByVal FileName As String) As String
            If FileName Is Nothing Then Return ""
            Dim sb As New System.Text.StringBuilder(FileName)
            For Each c As Char In Path.GetInvalidFileNameChars()
                sb.Replace(c, "_"c)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' A new 32-digit hex key, different on every call.
        ''' </summary>
        Public Function GetUniqueKey() As String
            Return Guid.NewGuid().ToString("N")
        End Function
#End Region

#Region "Regular expressions"
        ''' <summary>
        ''' True when pattern matches somewhere in str. An invalid pattern gives False.
        ''' </summary>
        Public Function RegExTest(ByVal str As String, ByVal pattern As String, ByVal options As RegexOptions) As Boolean
            If str Is Nothing Then Return False
            Try
                Return Regex.IsMatch(str, pattern, options)
            Catch ex As ArgumentException
                DebugWrite("RegExTest: invalid pattern '" & pattern & "': " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' All matches of pattern in str.
        ''' </summary>
        Public Function RegExMatch(ByVal str As String, ByVal pattern As String, ByVal options As RegexOptions) As MatchCollection
            If str Is Nothing Then str = ""
            Return Regex.Matches(str, pattern, options)
        End Function

        ''' <summary>
        ''' For each match, in order, one String() {groupname, value} per listed named group that
        ''' took part in the match. Nothing when nothing matched or the pattern is invalid.
        ''' </summary>
        Public Function RegExMatchGroups(ByVal str As String, ByVal pattern As String, ByVal options As RegexOptions, ByVal GroupNames As List(Of String)) As List(Of Object)
            If str Is Nothing OrElse GroupNames Is Nothing Then Return Nothing
            Dim mc As MatchCollection
            Try
                mc = Regex.Matches(str, pattern, options)
            Catch ex As ArgumentException
                DebugWrite("RegExMatchGroups: invalid pattern '" & pattern & "': " & ex.Message)
                Return Nothing
            End Try
            If mc.Count = 0 Then Return Nothing
            Dim res As New List(Of Object)
            For Each m As Match In mc
                For Each gName As String In GroupNames
                    Dim g As Group = m.Groups(gName)
                    If g.Success Then res.Add(New String() {gName, g.Value})
                Next
            Next
            Return res
        End Function

        ''' <summary>
        ''' Replaces matches of pattern in str with replacement ($1 etc. allowed): all of them,
        ''' or only the first when ReplaceAll is False. An invalid pattern returns str unchanged.
        ''' </summary>
        Public Function RegExReplace(ByVal str As String, ByVal replacement As String, ByVal pattern As String, ByVal options As RegexOptions, ByVal ReplaceAll As Boolean) As String
            If str Is Nothing Then Return ""
            If replacement Is Nothing Then replacement = ""
            Try
                Dim rx As New Regex(pattern, options)
                If ReplaceAll Then Return rx.Replace(str, replacement)
                Return rx.Replace(str, replacement, 1)
            Catch ex As ArgumentException
                DebugWrite("RegExReplace: invalid pattern '" & pattern & "': " & ex.Message)
                Return str
            End Try
        End Function
#End Region

#Region "Files"
        ''' <summary>
        ''' Looks at the first 8 KB: a zero byte, or more than 5% control characters other than
        ''' tab, CR, LF, form feed and Ctrl-Z, means binary. A file with a UTF-16 byte order mark
        ''' counts as text. A file that cannot be read gives False.
        ''' </summary>
        Public Function isTextFile(ByVal FileName As String) As Boolean
            Dim buf(8191) As Byte
            Dim n As Integer
            Try
                Using fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    n = fs.Read(buf, 0, buf.Length)
                End Using
            Catch ex As Exception
                DebugWrite("isTextFile: cannot read '" & FileName & "': " & ex.Message)
                Return False
            End Try
            If n >= 2 AndAlso ((buf(0) = &HFF And buf(1) = &HFE) Or (buf(0) = &HFE And buf(1) = &HFF)) Then Return True
            Dim ctrl As Integer = 0
            For i As Integer = 0 To n - 1
                Select Case buf(i)
                    Case 0
                        Return False
                    Case 9, 10, 12, 13, 26
                    Case Is < 32
                        ctrl += 1
                End Select
            Next
            Return ctrl * 20 <= n
        End Function

        ''' <summary>
        ''' The lines of a text file (CR LF, LF or CR breaks; a byte order mark picks the
        ''' encoding, otherwise the system code page). A missing or unreadable file gives an
        ''' error message and an empty array.
        ''' </summary>
        Public Function ReadFile(ByVal FileName As String, ByVal NoInfo As Boolean) As String()
            If Main.sysMessages Is Nothing Then Main.sysMessages = New Messages
            If Not File.Exists(FileName) Then
                Main.sysMessages.AddError(String.Format("Input File [b]'{0}'[/b] does not exist.", FileName))
                Return New String() {}
            End If
            Try
                Dim lines() As String = File.ReadAllLines(FileName, System.Text.Encoding.Default)
                If Not NoInfo Then
                    Main.sysMessages.AddInfo(String.Format("File [i]{0}[/i] read ({1} lines).", FileName, lines.Length))
                End If
                Return lines
            Catch ex As Exception
                HandleException("StringFn.ReadFile {" & FileName & ")", ex)
                Return New String() {}
            End Try
        End Function

        ''' <summary>
        ''' Writes text (system code page; with isBinary one byte per character). An existing file
        ''' is replaced when ForceOverwrite is set, else handled as Overw says: Ask shows Yes
        ''' (overwrite) / No (skip) / Cancel; AutoRenameNew writes to, and AutoRenameExisting moves
        ''' the old file to, the first free name_1.ext, name_2.ext, ... Returns {status (codes at
        ''' the top of this module), path written, path the old file was moved to, message}.
        ''' </summary>
        Public Function WriteFile(ByVal FileName As String, ByVal Content As String, ByVal ForceOverwrite As Boolean, ByVal Overw As VOBJClasses.Enums.OverwriteOptions, ByVal NoInfo As Boolean, ByVal isBinary As Boolean) As String()
            If Content Is Nothing Then Content = ""
            Dim bytes() As Byte
            If isBinary Then
                bytes = System.Text.Encoding.GetEncoding(28591).GetBytes(Content)
            Else
                bytes = System.Text.Encoding.Default.GetBytes(Content)
            End If
            Return WriteBytes(FileName, bytes, ForceOverwrite, Overw, NoInfo)
        End Function

        ''' <summary>
        ''' Writes the bytes as they are; existing files and the result as for the String form.
        ''' </summary>
        Public Function WriteFile(ByVal FileName As String, ByVal Content As Byte(), ByVal ForceOverwrite As Boolean, ByVal Overw As VOBJClasses.Enums.OverwriteOptions, ByVal NoInfo As Boolean, ByVal isBinary As Boolean) As String()
            If Content Is Nothing Then Content = New Byte() {}
            Return WriteBytes(FileName, Content, ForceOverwrite, Overw, NoInfo)
        End Function

        Private Function WriteBytes(ByVal FileName As String, ByVal Content As Byte(), ByVal ForceOverwrite As Boolean, ByVal Overw As VOBJClasses.Enums.OverwriteOptions, ByVal NoInfo As Boolean) As String()
            If Main.sysMessages Is Nothing Then Main.sysMessages = New Messages
            Dim target As String = FileName
            Dim movedTo As String = ""
            Dim status As String = WF_WRITTEN
            Try
                If File.Exists(target) Then
                    Dim how As VOBJClasses.Enums.OverwriteOptions = Overw
                    If ForceOverwrite Then how = VOBJClasses.Enums.OverwriteOptions.Overwrite
                    If how = VOBJClasses.Enums.OverwriteOptions.Ask Then
                        Select Case MsgBox(String.Format("The file '{0}' already exists.{1}{1}Yes: overwrite it{1}No: skip it{1}Cancel: cancel saving", target, vbCrLf), _
                                           MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "File exists")
                            Case MsgBoxResult.Yes
                                how = VOBJClasses.Enums.OverwriteOptions.Overwrite
                            Case MsgBoxResult.No
                                how = VOBJClasses.Enums.OverwriteOptions.Skip
                            Case Else
                                If Not NoInfo Then Main.sysMessages.AddInfo(String.Format("Saving of [b]{0}[/b] cancelled.", target))
                                Return New String() {WF_CANCELLED, target, "", "Cancelled by the user"}
                        End Select
                    End If
                    Select Case how
                        Case VOBJClasses.Enums.OverwriteOptions.Overwrite
                            status = WF_OVERWRITTEN
                        Case VOBJClasses.Enums.OverwriteOptions.AutoRenameNew
                            target = FreeFileName(target)
                            status = WF_RENAMEDNEW
                        Case VOBJClasses.Enums.OverwriteOptions.AutoRenameExisting
                            movedTo = FreeFileName(target)
                            File.Move(target, movedTo)
                            status = WF_RENAMEDEXISTING
                        Case Else
                            ' Skip, and any value outside the enumeration, leave the file alone.
                            If Not NoInfo Then Main.sysMessages.AddInfo(String.Format("File [b]{0}[/b] already exists and was skipped.", target))
                            Return New String() {WF_SKIPPED, target, "", "File exists; skipped"}
                    End Select
                End If

                File.WriteAllBytes(target, Content)

                Dim msg As String = String.Format("File [b]{0}[/b] written.", target)
                If movedTo <> "" Then msg &= String.Format(" The existing file was renamed to [b]{0}[/b].", movedTo)
                If Not NoInfo Then Main.sysMessages.AddInfo(msg)
                Return New String() {status, target, movedTo, msg}
            Catch ex As Exception
                HandleException("StringFn.WriteFile {" & target & ")", ex)
                Return New String() {WF_FAILED, target, movedTo, ex.Message}
            End Try
        End Function

        ''' <summary>
        ''' The first name_N.ext (N = 1, 2, ...) beside FileName that does not exist yet.
        ''' </summary>
        Private Function FreeFileName(ByVal FileName As String) As String
            Dim dir As String = Path.GetDirectoryName(FileName)
            Dim baseName As String = Path.GetFileNameWithoutExtension(FileName)
            Dim ext As String = Path.GetExtension(FileName)
            Dim n As Integer = 1
            Dim candidate As String
            Do
                candidate = Path.Combine(dir, baseName & "_" & n.ToString(CultureInfo.InvariantCulture) & ext)
                n += 1
            Loop While File.Exists(candidate) OrElse Directory.Exists(candidate)
            Return candidate
        End Function
#End Region

#Region "Settings"
        ''' <summary>
        ''' Stores Value under VOBJToolClass\Section\Name in the per-user VB settings store.
        ''' </summary>
        Public Sub SaveVariousSet(ByVal Name As String, ByVal Value As Object, ByVal Section As String)
            Try
                SaveSetting(SettingsAppName, Section, Name, CStr(Value))
            Catch ex As Exception
                DebugWrite(String.Format("SaveVariousSet {0}\{1}: {2}", Section, Name, ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' The stored text of VOBJToolClass\Section\Name, or DefaultValue when it is missing or
        ''' cannot be read.
        ''' </summary>
        Public Function ReadVariousSet(ByVal Name As String, ByVal DefaultValue As Object, ByVal Section As String) As Object
            Try
                Return GetSetting(SettingsAppName, Section, Name, CStr(DefaultValue))
            Catch ex As Exception
                Return DefaultValue
            End Try
        End Function
#End Region

#Region "Conversions"
        Public Function BooleanToInt(ByVal Bool As Boolean) As Integer
            Return BinaryParser.ConvertBooleanToInteger(Bool)
        End Function

        Public Function IntToBoolean(ByVal Inte As Integer) As Boolean
            Return BinaryParser.ConvertIntegerToBoolean(Inte)
        End Function

        ''' <summary>
        ''' An RGB structure from three components.
        ''' </summary>
        Public Function InputRGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Structures.RGB
            Dim c As New Structures.RGB
            c.R = R
            c.G = G
            c.B = B
            Return c
        End Function

        ''' <summary>
        ''' The opaque Windows colour of c; components are limited to 0..255.
        ''' </summary>
        Public Function ColorRGBtoColor(ByVal c As Structures.RGB) As System.Drawing.Color
            Return System.Drawing.Color.FromArgb(Math.Max(0, Math.Min(255, c.R)), Math.Max(0, Math.Min(255, c.G)), Math.Max(0, Math.Min(255, c.B)))
        End Function

        ''' <summary>
        ''' The control called Name anywhere inside Parent, or Nothing.
        ''' </summary>
        Public Function ControlByName(ByVal Name As String, ByVal Parent As Control) As Control
            If Parent Is Nothing OrElse String.IsNullOrEmpty(Name) Then Return Nothing
            Dim found() As Control = Parent.Controls.Find(Name, True)
            If found.Length = 0 Then Return Nothing
            Return found(0)
        End Function

        Public Function HexToDec(ByVal HexStr As String) As Long
            Return BinaryParser.ConvertHexToDec(HexStr)
        End Function

        Public Function HexStringToByteArray(ByVal HexStr As String) As Byte()
            Return BinaryParser.ConvertHexToByteArray(HexStr)
        End Function

        Public Function Dec2ChunkSize(ByVal Size As Integer) As String
            Return BinaryParser.ConvertDec2ChunkSize(Size)
        End Function

        Public Function ChunkSize2Dec(ByVal HexStr As String) As Integer
            Return BinaryParser.ConvertChunkSize2Dec(HexStr)
        End Function

        Public Function FlipHex(ByVal HexStr As String) As String
            Return BinaryParser.FlipHex(HexStr)
        End Function

        Public Function ConvertSingleToHex(ByVal Value As Single) As String
            Return BinaryParser.ConvertSingleToHex(Value)
        End Function

        Public Function MergeByteArrays(ByVal bArr1() As Byte, ByVal bArr2() As Byte) As Byte()
            Return BinaryParser.MergeByteArrays(bArr1, bArr2)
        End Function

        Public Function StrToByteArray(ByVal str As String, Optional ByVal enc As String = "ascii") As Byte()
            Return BinaryParser.ConvertStringToByteArray(str, enc)
        End Function

        Public Function ByteArrayToHexString(ByVal bArr() As Byte) As String
            Return BinaryParser.ConvertByteArrayToHex(bArr)
        End Function

        Public Function ByteArrayToStr(ByVal bArr() As Byte, Optional ByVal enc As String = "ascii") As String
            Return BinaryParser.ConvertByteArrayToString(bArr, enc)
        End Function

        Public Function GetByteArraySection(ByVal bArr() As Byte, ByVal Start As Integer, ByVal Length As Integer) As Byte()
            Return BinaryParser.GetByteArraySection(bArr, Start, Length)
        End Function
#End Region

    End Module
End Namespace
