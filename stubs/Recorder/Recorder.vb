' Stand-in for the host programs that GarvaTo starts (the maker's updater, the teletext editor, the
' browser that prints): it only records that it ran. Each run adds a line with its arguments to
' <its own file>.log (one holding a space in quotes) and keeps a copy of every file named in them
' beside itself.
' "Recorder.exe --register" registers it in Mono's registry as the teletext editor, under the class
' "Teletextová stránka", as the program looks it up.
Module Recorder
    Sub Main(ByVal Args As String())
        ' Started by a Windows path ("C:\Program Files\…"), Mono names it <working folder>/C:\Program Files\…
        Dim Self As String = Text.RegularExpressions.Regex.Replace(Reflection.Assembly.GetExecutingAssembly().Location, "^.*/[A-Za-z]:\\", "/").Replace("\", "/")
        If Args.Length = 1 AndAlso Args(0) = "--register" Then
            Dim Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\Teletextová stránka\shell\open\command")
            Key.SetValue("", """" & Self & """ ""%1""")
            Key.Close()
            Return
        End If
        File.AppendAllText(Self & ".log", String.Join(" ", Args.Select(Function(A) If(A.Contains(" "), """" & A & """", A))) & vbLf)
        For Each A As String In Args
            If File.Exists(A) Then File.Copy(A, Path.Combine(Path.GetDirectoryName(Self), Path.GetFileName(A.Replace("\"c, "/"c))), True)
        Next
    End Sub
End Module
