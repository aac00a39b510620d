' Build helper for App.vbproj.
'   res OUT.res FILE:OFFSET:LENGTH ...  writes a Win32 .res holding one resource of type 101 and
'       name 101 (Mono looks the page markup up by the name, .NET by the type), language 0:
'       each file's bytes at its offset, gaps filled with spaces.
'   compiled BINDIR SRCFILE ...         writes BINDIR/<class>.compiled for each class in Namespace ASP
'       that sets AppRelativeVirtualPath = "~/...", so that Mono runs the site precompiled.
Module Program
    ''' <summary>
    ''' Returns 0 when the chosen command finishes, 2 when the arguments match neither form, and 1
    ''' when any exception escapes, with its message on standard error, so a build step can tell bad
    ''' usage from a failed run.
    ''' </summary>
    Function Main(args As String()) As Integer
        Try
            If args.Length >= 2 AndAlso args(0) = "res" Then
                WriteRes(args(1), args.Skip(2))
            ElseIf args.Length >= 2 AndAlso args(0) = "compiled" Then
                WriteCompiled(args(1), args.Skip(2))
            Else
                Console.Error.WriteLine("usage: SiteBuild res OUT.res FILE:OFFSET:LENGTH ... | SiteBuild compiled BINDIR SRCFILE ...")
                Return 2
            End If
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("SiteBuild: error: " & ex.Message)
            Return 1
        End Try
    End Function

    Sub WriteRes(outFile As String, specs As IEnumerable(Of String))
        ' Each slice is (file name, offset, file bytes); a file whose size differs from its stated
        ' LENGTH stops the build before anything is written.
        Dim slices As New List(Of Tuple(Of String, Integer, Byte()))
        For Each spec In specs
            Dim parts = spec.Split(":"c)
            If parts.Length <> 3 Then Throw New Exception("bad slice '" & spec & "': expected FILE:OFFSET:LENGTH")
            Dim length = Integer.Parse(parts(2))
            Dim bytes = File.ReadAllBytes(parts(0))
            If bytes.Length <> length Then Throw New Exception(parts(0) & " is " & bytes.Length & " bytes, must be exactly " & length)
            slices.Add(Tuple.Create(parts(0), Integer.Parse(parts(1)), bytes))
        Next
        ' Sorting by offset lets the check compare each slice only with the end of the one before.
        ' For example, slices at 0 (length 10) and 16 (length 4) give size 20, and bytes 10 to 15
        ' become spaces; a slice at 8 after one ending at 10 throws.
        slices.Sort(Function(a, b) a.Item2.CompareTo(b.Item2))
        Dim size = 0
        For Each s In slices
            If s.Item2 < size Then Throw New Exception(s.Item1 & " at offset " & s.Item2 & " overlaps the slice before it (which ends at " & size & ")")
            size = s.Item2 + s.Item3.Length
        Next
        ' With no slices, size stays 0 and this declares an empty array.
        Dim data(size - 1) As Byte
        For i = 0 To size - 1 : data(i) = 32 : Next
        For Each s In slices
            Array.Copy(s.Item3, 0, data, s.Item2, s.Item3.Length)
        Next
        Using w As New BinaryWriter(File.Create(outFile))
            ' The file opens with an all-zero entry, then the single real entry, its data, and
            ' zero padding to a 4-byte boundary: 21 data bytes get 3 pad bytes, and 20 get none.
            WriteEntry(w, 0, 0, 0)
            WriteEntry(w, data.Length, 101, 101)
            w.Write(data)
            For i = 1 To (4 - data.Length Mod 4) Mod 4 : w.Write(CByte(0)) : Next
        End Using
    End Sub

    ' One 32-byte resource header; all little-endian.
    Sub WriteEntry(w As BinaryWriter, dataSize As Integer, type As Integer, name As Integer)
        ' The data size, then the header size of 32 bytes.
        w.Write(dataSize) : w.Write(32)
        ' 0xFFFF before a 16-bit value marks the type and the name as numeric ordinals, not
        ' strings.
        w.Write(&HFFFFUS) : w.Write(CUShort(type))
        w.Write(&HFFFFUS) : w.Write(CUShort(name))
        ' The data version, memory flags, language 0, version and characteristics add 16 bytes to
        ' the first 16, making the 32 bytes declared above.
        w.Write(0) : w.Write(0US) : w.Write(0US) : w.Write(0) : w.Write(0)
    End Sub

    ''' <summary>
    ''' Only the first Namespace ASP block, the first class in it and the first virtual path are
    ''' used. A source without the namespace is skipped, and one that lacks either of the other two
    ''' throws.
    ''' </summary>
    Sub WriteCompiled(binDir As String, sources As IEnumerable(Of String))
        Directory.CreateDirectory(binDir)
        For Each src In sources
            Dim text = File.ReadAllText(src)
            ' Multiline lets ^ and $ match at line breaks, and Singleline lets the lazy .*? span
            ' lines, so the body stops at the first End Namespace.
            Dim ns = Regex.Match(text, "^\s*Namespace\s+ASP\s*$(.*?)^\s*End\s+Namespace", RegexOptions.Multiline Or RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            If Not ns.Success Then Continue For
            Dim body = ns.Groups(1).Value
            Dim cls = Regex.Match(body, "^\s*(?:(?:Public|Partial|Friend|NotInheritable)\s+)*Class\s+(\w+)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            Dim vpath = Regex.Match(body, "AppRelativeVirtualPath\s*=\s*""~(/[^""]+)""")
            If Not cls.Success OrElse Not vpath.Success Then Throw New Exception(src & ": Namespace ASP lacks a class or its AppRelativeVirtualPath = ""~/...""")
            Dim name = cls.Groups(1).Value
            ' The "~" is dropped from the path: a class ewlookup with "~/Admin/ewlookup.aspx"
            ' gives ewlookup.compiled with virtualPath="/Admin/ewlookup.aspx" and
            ' type="ASP.ewlookup".
            File.WriteAllText(Path.Combine(binDir, name & ".compiled"),
                "<preserve resultType=""3"" virtualPath=""" & vpath.Groups(1).Value & """ assembly=""App"" type=""ASP." & name & """ />" & vbLf)
        Next
    End Sub
End Module
