' The host's part: log and report, then print the response code.
Module Program
    Sub Main()
        Console.WriteLine("Response code: " & SOPLogData.Logger.SOPLogData())
    End Sub
End Module
