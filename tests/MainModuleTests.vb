''' <summary>
''' Checks what MainModule.Main prints for a faked list of devices. Run writes each given name as
''' one line of a temporary file and points WMI_PNPENTITY at it, so the stub searcher returns those
''' devices. It then captures the console output of Main, deletes the file and returns the text.
''' </summary>
Public Class MainModuleTests

    Private Shared Function Run(ParamArray devices As String()) As String
        Dim list = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(list, devices)
        ' Set before Main runs, since the stub searcher reads this variable when Get is called.
        Environment.SetEnvironmentVariable("WMI_PNPENTITY", list)
        Dim output As New IO.StringWriter()
        Console.SetOut(output)
        MainModule.Main()
        IO.File.Delete(list)
        Return output.ToString()
    End Function

    <Fact>
    Sub PrintsTheCometPortsBetweenSemicolons()
        Assert.Equal("COM3;COM12", Run("CTI Comet USB COM Port (COM3)", "USB Serial Port (COM7)",
                                       "CTI Comet USB COM Port (COM12)"))
    End Sub

    <Fact>
    Sub SkipsDevicesWithoutAName()
        ' The empty line becomes a device whose Name is Nothing, and the expected output is the
        ' same as in the first test.
        Assert.Equal("COM3;COM12", Run("CTI Comet USB COM Port (COM3)", "", "CTI Comet USB COM Port (COM12)"))
    End Sub

    <Fact>
    Sub KeepsTheCometPortsGatheredBeforeTheQueryFails()
        ' The expected output ends at COM3, even though a Comet port follows the modem line.
        Assert.Equal("COM3", Run("CTI Comet USB COM Port (COM3)", "USB Serial Port (COM7)",
                                 "Modem (COM7)", "CTI Comet USB COM Port (COM12)"))
    End Sub
End Class
