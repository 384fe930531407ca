''' <summary>
''' Signals each module listed in the EXIT settings section to exit, and waits for each in turn.
''' GetAllSettings yields key/value pairs, or Nothing when the section is empty. A module whose
''' value is "0" is set to "1". The loop then polls until that value changes or about ten seconds
''' pass.
''' </summary>
Module Module_ExitModules
    Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
    Public Sub ExitModules()
        Dim arrModules(,) As String = GetAllSettings("LCARS Terminal 3.0", "EXIT")
        If arrModules Is Nothing Then Exit Sub
        For i As Integer = LBound(arrModules) To UBound(arrModules)
            If arrModules(i, 1) = "0" Then
                Dim strState As String
                SaveSetting("LCARS Terminal 3.0", "EXIT", arrModules(i, 0), "1")
                Dim counter As Integer = 0
                'quitcomand enable
                strState = GetSetting("LCARS Terminal 3.0", "EXIT", arrModules(i, 0), "")
                ' The wait ends when the value is anything other than "1", or after 100 polls of
                ' 100 ms each, about 10 seconds per module.
                Do While strState = "1" And counter < 100
                    Sleep(100)
                    strState = GetSetting("LCARS Terminal 3.0", "EXIT", arrModules(i, 0), "")
                    counter += 1
                Loop
            End If
        Next
    End Sub
End Module
