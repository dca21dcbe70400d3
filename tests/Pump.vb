' Forms are created, pumped and closed on the test's own thread, one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Pump
    ''' <summary>Runs the message loop until done answers True or the time runs out.</summary>
    Function Until(done As Func(Of Boolean), Optional milliseconds As Integer = 4000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(20)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return done()
    End Function

    ''' <summary>Runs body with standard output captured, and answers what was printed.</summary>
    Function Printed(body As Action) As String
        Dim saved As IO.TextWriter = Console.Out
        Dim output As New IO.StringWriter()
        Console.SetOut(output)
        Try
            body()
        Finally
            Console.SetOut(saved)
        End Try
        Return output.ToString()
    End Function
End Module
