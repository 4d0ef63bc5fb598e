' Queries WMI for Plug and Play devices whose names contain "(COM", keeps those matching a fixed
' device description, and prints their port names joined by semicolons, such as "COM3;COM7".
Imports System.Collections.Generic
Imports System.Management


Module MainModule

    Sub Main()

        Dim comInfo As Dictionary(Of String, String) = findCOM()

        Dim forOutput As String = ""
        Dim position = 0
        For Each kvp As KeyValuePair(Of String, String) In comInfo
            ' The separator goes before every entry but the first, so there is no trailing
            ' semicolon, and an empty result prints nothing.
            If position <> 0 Then
                forOutput &= ";"
            End If
            forOutput &= "COM" & kvp.Key
            position = position + 1
        Next
        Console.Write(forOutput)
    End Sub

    Private Function findCOM

        Dim COMinfo As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim result As Dictionary(Of String, String) = New Dictionary(Of String, String)

        Try
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("\root\CIMV2", _
            "Select Name from Win32_PnPEntity")

            For Each queryObj As ManagementObject In searcher.Get()

                If queryObj("Name") IsNot Nothing AndAlso queryObj("Name").ToString().ToUpper().Contains("(COM") Then

                    Dim originalValue As String = queryObj("Name").ToString()
                    Dim COMN As String
                    ' Skipping the four characters of "(COM" and trimming ")" turns "Port (COM12)"
                    ' into "12".
                    COMN = queryObj("Name").ToString().Substring(queryObj("Name").ToString.IndexOf("(COM") + 4)
                    COMN = COMN.TrimEnd(")"c)
                    ' A repeated port number makes Add throw, which ends the scan, but ports
                    ' gathered before that are still filtered below.
                    COMinfo.Add(COMN, originalValue)

                End If
            Next

        Catch err As Exception
        End Try
        For Each kvp As KeyValuePair(Of String, String) In COMinfo
            If kvp.Value.Contains("CTI Comet USB COM Port") Then
                result.Add(kvp.Key, kvp.Value)
            End If

        Next

        Return result
    End Function


End Module
