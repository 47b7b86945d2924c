' The stand-ins' command line.
'   release FOLDER [NAME] [VERSION] [SHORTNAME]   lay out and register a MicroStation V8i stand-in
'   serve FOLDER [PORT]                           serve FOLDER over HTTP on 127.0.0.1 until stopped
Public Module Program

    Public Function Main(ByVal Args() As String) As Integer
        If Args.Length >= 2 AndAlso Args(0) = "release" Then
            MicroStationV8i.Install(Args(1), If(Args.Length > 2, Args(2), MicroStationV8i.DefaultName),
                                    If(Args.Length > 3, Args(3), MicroStationV8i.DefaultVersion),
                                    If(Args.Length > 4, Args(4), MicroStationV8i.DefaultShortName))
            Console.WriteLine("Registered " & Args(1))
            Return 0
        End If
        If Args.Length >= 2 AndAlso Args(0) = "serve" Then
            Using Server As New LabFilesServer(Args(1), If(Args.Length > 2, CInt(Args(2)), 0))
                Console.WriteLine("Serving " & Args(1) & " at http://127.0.0.1:" & Server.Port & "/")
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End Using
        End If
        Console.Error.WriteLine("usage: StandIns.exe release FOLDER [NAME] [VERSION] [SHORTNAME] | serve FOLDER [PORT]")
        Return 2
    End Function

End Module
