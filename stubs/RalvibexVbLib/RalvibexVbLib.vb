' Stand-in for the maker's general library RalvibexVbLib (cannot be had): the helper functions
' that TelveRen and DalmeTor call, written from their callers.
Imports System.Collections.Generic
Imports System.Text

Public Module RalvibexVbLib
    ''' <summary>
    ''' The program's command line, as "name=value" pairs; filled by RalvibexVb_Init.
    ''' </summary>
    Public RalvibexVb_CmdLineArgs As New cCmdLineArgs

    Public Class cCmdLineArgs
        Private m_dicArgs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Reads "name=value" (a leading "-" or "/" is allowed) from the arguments.
        ''' </summary>
        Public Sub Parse(ByVal asArgs() As String)
            m_dicArgs.Clear()
            For Each sArg As String In asArgs
                Dim i As Integer = sArg.IndexOf("="c)
                If i > 0 Then m_dicArgs(sArg.Substring(0, i).TrimStart("-"c, "/"c)) = sArg.Substring(i + 1)
            Next
        End Sub

        Public Function GetValue(ByVal sName As String, ByVal sDefault As String) As String
            Dim sVal As String = Nothing
            If m_dicArgs.TryGetValue(sName, sVal) Then Return sVal
            Return sDefault
        End Function
    End Class

    ''' <summary>
    ''' Sets the culture and reads the program's command line.
    ''' </summary>
    Public Sub RalvibexVb_Init(ByVal sAppName As String, ByVal sLogLevel As String, ByVal sCulture As String, ByVal bLogToFile As Boolean, ByVal sDecimalSeparator As String, ByVal oLogCtl As Object)
        If Len(sCulture) Then Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(sCulture)
        Dim asArgs() As String = Environment.GetCommandLineArgs()
        RalvibexVb_CmdLineArgs.Parse(asArgs.Skip(1).ToArray)
    End Sub

    Public Sub RalvibexVb_AppError(ByVal sModule As String, ByVal sMsg As String)
        Console.Error.WriteLine(sModule & ": " & sMsg)
    End Sub

    Public Function RalvibexVb_String2Boolean(ByVal s As String) As Boolean
        Select Case LCase(Trim(s))
            Case "true", "yes", "on", "y", "j", "ja", "wahr"
                Return True
        End Select
        Return Val(s) <> 0
    End Function

    ''' <summary>
    ''' Leading digits count, as with Val; anything unreadable gives 0.
    ''' </summary>
    Public Function RalvibexVb_String2Int32(ByVal s As String) As Integer
        Try
            Return CInt(Val(s))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' "41 42", "4142", "0x41,0x42" all give {&amp;H41, &amp;H42}. With bSkipSeparators, blanks,
    ''' commas, dashes and line breaks between the values are left out.
    ''' </summary>
    Public Function RalvibexVb_Hex2aByte(ByVal sHex As String, ByVal bSkipSeparators As Boolean) As Byte()
        Dim lab As New List(Of Byte)
        Dim asTok() As String = If(bSkipSeparators, sHex.Split({" "c, ","c, ";"c, "-"c, vbCr(0), vbLf(0), vbTab(0)}, StringSplitOptions.RemoveEmptyEntries), {sHex})
        For Each sTok As String In asTok
            If sTok.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then sTok = sTok.Substring(2)
            If sTok.Length Mod 2 = 1 Then sTok = "0" & sTok
            For i As Integer = 0 To sTok.Length - 2 Step 2
                lab.Add(Convert.ToByte(sTok.Substring(i, 2), 16))
            Next
        Next
        Return lab.ToArray
    End Function

    ''' <summary>
    ''' Control characters become backslash sequences (\r, \n, \t, \0, else \xHH) and a backslash
    ''' becomes "\\"; RalvibexVb_DeEscaping reverses it.
    ''' </summary>
    Public Function RalvibexVb_Escaping(ByVal s As String) As String
        Dim so As New StringBuilder
        For Each c As Char In s
            Select Case c
                Case "\"c : so.Append("\\")
                Case vbCr(0) : so.Append("\r")
                Case vbLf(0) : so.Append("\n")
                Case vbTab(0) : so.Append("\t")
                Case ChrW(0) : so.Append("\0")
                Case Else
                    If AscW(c) < 32 OrElse AscW(c) = 127 Then so.Append("\x" & AscW(c).ToString("X2")) Else so.Append(c)
            End Select
        Next
        Return so.ToString
    End Function

    Public Function RalvibexVb_DeEscaping(ByVal s As String) As String
        Dim so As New StringBuilder
        Dim i As Integer = 0
        Do While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                i += 1
                Select Case s(i)
                    Case "r"c : so.Append(vbCr)
                    Case "n"c : so.Append(vbLf)
                    Case "t"c : so.Append(vbTab)
                    Case "0"c : so.Append(ChrW(0))
                    Case "x"c
                        If i + 2 < s.Length AndAlso Uri.IsHexDigit(s(i + 1)) AndAlso Uri.IsHexDigit(s(i + 2)) Then
                            so.Append(ChrW(Convert.ToInt32(s.Substring(i + 1, 2), 16)))
                            i += 2
                        Else
                            so.Append("\x")
                        End If
                    Case Else : so.Append(s(i))
                End Select
            Else
                so.Append(s(i))
            End If
            i += 1
        Loop
        Return so.ToString
    End Function

    ''' <summary>
    ''' Each character as its code in hex, separated by blanks: "AB" gives "41 42".
    ''' </summary>
    Public Function RalvibexVb_String2Hex(ByVal s As String) As String
        Dim las As New List(Of String)
        For Each c As Char In s
            las.Add(AscW(c).ToString(If(AscW(c) > 255, "X4", "X2")))
        Next
        Return String.Join(" ", las)
    End Function

    ''' <summary>
    ''' Returns the file's bytes, or an empty array with the reason in sErr.
    ''' </summary>
    Public Function RalvibexVb_FileRead(ByVal sFileName As String, Optional ByVal bQuiet As Boolean = True, Optional ByVal bShareReadWrite As Boolean = True, Optional ByVal bExclusive As Boolean = False, Optional ByRef sErr As String = "") As Byte()
        Try
            Dim eShare As IO.FileShare = If(bExclusive, IO.FileShare.None, If(bShareReadWrite, IO.FileShare.ReadWrite, IO.FileShare.Read))
            Using fs As New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read, eShare)
                Dim aby(CInt(fs.Length) - 1) As Byte
                Dim iPos As Integer = 0
                Do While iPos < aby.Length
                    Dim iRead As Integer = fs.Read(aby, iPos, aby.Length - iPos)
                    If iRead = 0 Then Exit Do
                    iPos += iRead
                Loop
                Return aby
            End Using
        Catch ex As Exception
            sErr = ex.Message
            Return New Byte() {}
        End Try
    End Function

    ''' <summary>
    ''' Writes aby with eMode (Append adds to the end); False with the reason in sErr on failure.
    ''' </summary>
    Public Function RalvibexVb_FileWrite(ByVal aby() As Byte, ByVal sFileName As String, ByVal bCreateDir As Boolean, ByVal bShareReadWrite As Boolean, ByVal eMode As IO.FileMode, ByRef sErr As String) As Boolean
        Try
            Dim sDir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(sFileName))
            If bCreateDir AndAlso Not IO.Directory.Exists(sDir) Then IO.Directory.CreateDirectory(sDir)
            Using fs As New IO.FileStream(sFileName, eMode, IO.FileAccess.Write, If(bShareReadWrite, IO.FileShare.ReadWrite, IO.FileShare.Read))
                fs.Write(aby, 0, aby.Length)
            End Using
            Return True
        Catch ex As Exception
            sErr = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends the directory separator unless the path is empty or already ends with one.
    ''' </summary>
    Public Sub RalvibexVb_AddBackslash(ByRef sPath As String)
        If Len(sPath) AndAlso Not sPath.EndsWith(IO.Path.DirectorySeparatorChar) AndAlso Not sPath.EndsWith("\") Then sPath &= IO.Path.DirectorySeparatorChar
    End Sub
End Module
