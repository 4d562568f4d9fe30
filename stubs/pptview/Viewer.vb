' Stand-in for the PowerPoint Viewer program (pptview.exe), which this machine lacks.
' Started as: pptview.exe /s "presentation". It writes its arguments, which name the
' presentation it was asked to show, on its output and as a line of pptview.log beside itself,
' then runs, showing nothing, until it is ended.
Module Viewer
    Sub Main(ByVal args As String())
        Dim line As String = String.Join(" ", args)
        Console.WriteLine(line)
        ' Mono puts the working folder before a program path written with backslashes; the path
        ' the viewer was started with begins at the first backslash.
        Dim self As String = Environment.GetCommandLineArgs()(0)
        If self.Contains("\") Then self = self.Substring(self.IndexOf("\"))
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(self), "pptview.log"), line & Environment.NewLine)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
