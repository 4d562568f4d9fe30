' Stand-in for the PowerPoint Viewer program (pptview.exe), which this machine lacks.
' Started as: pptview.exe /s "presentation". It writes its arguments, which name the
' presentation it was asked to show, on its output and as a line of pptview.log beside itself,
' then runs, showing nothing, until it is ended.
Module Viewer
    Sub Main(ByVal args As String())
        Dim line As String = String.Join(" ", args)
        Console.WriteLine(line)
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pptview.log"), line & Environment.NewLine)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
