' Stand-in for the q3map2 BSP compiler, an outside program that no package registry serves.
' It takes the line that Decompilateur builds:
'   -convert -format map -v -threads 2 -game <et|wolf|quake3> -fs_basepath "<game folder>" "<file.bsp>"
' reads the Quake 3 "IBSP" file, writes <file>_converted.map beside it with the entities of its
' entity lump, and warns about each shader that has neither an image nor a shader script entry
' in the game's data folder.

Module q3map2

    Private Const HEADER_LUMPS As Integer = 17
    Private Const LUMP_ENTITIES As Integer = 0
    Private Const LUMP_SHADERS As Integer = 1
    ' A shader record is a 64 character name followed by the surface and content flags.
    Private Const SHADER_RECORD As Integer = 72
    Private Const SHADER_NAME As Integer = 64

    Function Main(ByVal args() As String) As Integer
        Dim game As String = "quake3"
        Dim basepath As String = ""
        Dim bsp As String = ""
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i)
                Case "-game"
                    i += 1
                    game = args(i)
                Case "-fs_basepath"
                    i += 1
                    basepath = args(i)
                Case "-format", "-threads"
                    i += 1
                Case Else
                    If Not args(i).StartsWith("-") Then bsp = args(i)
            End Select
            i += 1
        Loop

        Console.WriteLine("q3map2 stand-in: convert " & bsp & " to map")
        Console.WriteLine("Loading " & bsp)
        If Not File.Exists(bsp) Then Return fail("Unable to open " & bsp & ": no such file")
        Dim data() As Byte = File.ReadAllBytes(bsp)
        If data.Length < 8 + HEADER_LUMPS * 8 OrElse Encoding.ASCII.GetString(data, 0, 4) <> "IBSP" Then
            Return fail(bsp & " is not a IBSP file")
        End If
        Console.WriteLine("IBSP version " & BitConverter.ToInt32(data, 4))

        Dim entity_lump As Byte() = read_lump(data, LUMP_ENTITIES)
        Dim shaders As Byte() = read_lump(data, LUMP_SHADERS)
        If entity_lump Is Nothing OrElse shaders Is Nothing Then Return fail(bsp & " has a lump outside the file")
        Dim entities As String = Encoding.ASCII.GetString(entity_lump).TrimEnd(Chr(0))

        Dim datadir As String = Path.Combine(basepath, If(game = "et", "etmain", If(game = "wolf", "Main", "baseq3")))
        Dim scripted As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If Directory.Exists(Path.Combine(datadir, "scripts")) Then
            For Each script As String In Directory.GetFiles(Path.Combine(datadir, "scripts"), "*.shader")
                For Each line As String In File.ReadAllLines(script)
                    scripted.Add(line.Trim())
                Next
            Next
        End If
        Dim count As Integer = shaders.Length \ SHADER_RECORD
        Console.WriteLine(count & " shaders")
        For s As Integer = 0 To count - 1
            Dim name As String = Encoding.ASCII.GetString(shaders, s * SHADER_RECORD, SHADER_NAME).Split(Chr(0))(0)
            If Not (File.Exists(Path.Combine(datadir, name & ".tga")) OrElse File.Exists(Path.Combine(datadir, name & ".jpg")) OrElse scripted.Contains(name)) Then
                Console.WriteLine("WARNING: shader " & name & " not found")
            End If
        Next

        Dim map As String = bsp.Substring(0, bsp.Length - 4) & "_converted.map"
        Console.WriteLine("Writing " & map)
        File.WriteAllText(map, entities)
        Console.WriteLine(entities.Split("{"c).Length - 1 & " entities written")
        Return 0
    End Function

    ''' <summary>The bytes of one lump of the header's directory; Nothing when it lies outside the file.</summary>
    Private Function read_lump(ByVal data() As Byte, ByVal lump As Integer) As Byte()
        Dim offset As Integer = BitConverter.ToInt32(data, 8 + lump * 8)
        Dim length As Integer = BitConverter.ToInt32(data, 12 + lump * 8)
        If offset < 0 OrElse length < 0 OrElse offset + length > data.Length Then Return Nothing
        Dim bytes(length - 1) As Byte
        Array.Copy(data, offset, bytes, 0, length)
        Return bytes
    End Function

    Private Function fail(ByVal reason As String) As Integer
        Console.WriteLine("************ ERROR ************")
        Console.WriteLine(reason)
        Return 1
    End Function

End Module
