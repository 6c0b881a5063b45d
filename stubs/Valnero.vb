' Stand-in for the VALNERO main program: writes SELMENO's parameters under HKCU\Software\VALNERO,
' starts SELMENO.exe, waits for it to end and prints the RETCOD that it finds there.
Imports Microsoft.Win32

Module Valnero

    Private ReadOnly Names As String() = {"IDEV", "IDVE", "UNAME", "CNAME", "APISUB", "NSERIE", "NSERIE0", "ITIPOPROT"}

    ' values: IDEV IDVE UNAME CNAME APISUB under Software\VALNERO, NSERIE NSERIE0 ITIPOPROT under
    ' Software\VALNERO\<IDEV>.
    Sub Run(selmeno As String, values As String())
        For i = 0 To Names.Length - 1
            Using key = Registry.CurrentUser.CreateSubKey(If(i < 5, "Software\VALNERO", "Software\VALNERO\" & values(0)))
                key.SetValue(Names(i), values(i))
            End Using
        Next
        Process.Start(selmeno).WaitForExit()
        Using key = Registry.CurrentUser.OpenSubKey("Software\VALNERO")
            Console.WriteLine("RETCOD=" & CStr(key.GetValue("RETCOD")))
        End Using
    End Sub

End Module
