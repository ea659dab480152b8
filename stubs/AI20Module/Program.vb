' Runs one stand-in AI20 module (ModuleStandIn) until Ctrl+C, or until it is killed. Options:
'   --port=COM7  --serial (a plain serial port; USB when left out)  --station=1
'   --serial-number=00000001  --version="AI20 V2.0"  --input=12 (in the unit of the type)
'   --type=60 (module code)  --name=  --unit=  --point=  --min-in=  --max-in=  --min-scale=  --max-scale=
Imports System.Globalization
Imports System.Threading

Module Program
    Function Main(ByVal args As String()) As Integer
        Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each arg As String In args
            Dim parts As String() = arg.TrimStart("-"c).Split({"="c}, 2)
            options(parts(0)) = If(parts.Length > 1, parts(1), "")
        Next
        Dim value As Func(Of String, String, String) = Function(name, fallback) If(options.ContainsKey(name), options(name), fallback)
        Dim number As Func(Of String, Single) = Function(name) Single.Parse(options(name), CultureInfo.InvariantCulture)

        Dim stub As New ModuleStandIn(value("port", "COM7"), Not options.ContainsKey("serial"),
                                      Byte.Parse(value("station", "1")), value("serial-number", "00000001"),
                                      value("version", "AI20 V2.0"), Single.Parse(value("input", "12"), CultureInfo.InvariantCulture))
        For Each name As String In options.Keys
            Select Case name.ToLowerInvariant()
                Case "type" : stub.Registers(ModuleStandIn.AiBase + 23) = Byte.Parse(options(name))
                Case "point" : stub.Registers(ModuleStandIn.AiBase + 22) = Byte.Parse(options(name))
                Case "name" : stub.PutText(ModuleStandIn.AiBase, options(name), 12)
                Case "unit" : stub.PutText(ModuleStandIn.AiBase + 12, options(name), 10)
                Case "max-in" : stub.PutSingle(ModuleStandIn.AiBase + 24, number(name))
                Case "min-in" : stub.PutSingle(ModuleStandIn.AiBase + 28, number(name))
                Case "max-scale" : stub.PutSingle(ModuleStandIn.AiBase + 32, number(name))
                Case "min-scale" : stub.PutSingle(ModuleStandIn.AiBase + 36, number(name))
            End Select
        Next

        DeviceRegistry.EnsureSerialComm()
        stub.Start()
        Console.WriteLine("AI20 module stand-in on {0} ({1}, station {2}, serial {3}); Ctrl+C ends it.",
                          stub.PortName, If(stub.Usb, "USB", "serial"), stub.Station, stub.SerialNumber)
        Dim ended As New ManualResetEvent(False)
        AddHandler Console.CancelKeyPress, Sub(sender, e)
                                               e.Cancel = True
                                               ended.Set()
                                           End Sub
        ended.WaitOne()
        stub.Dispose()
        Return 0
    End Function
End Module
