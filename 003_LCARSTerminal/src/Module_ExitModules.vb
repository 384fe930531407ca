Module Module_ExitModules
    Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
    Public Sub ExitModules()
        Dim doppelseter(,) As String = GetAllSettings("LCARS Terminal 3.0", "EXIT")
        If doppelseter Is Nothing Then Exit Sub
        For i As Integer = LBound(doppelseter) To UBound(doppelseter)
            If doppelseter(i, 1) = "0" Then
                Dim strbooExitModulesThread As String
                SaveSetting("LCARS Terminal 3.0", "EXIT", doppelseter(i, 0), "1")
                Dim counter As Integer = 0
                'quitcomand enable
                strbooExitModulesThread = GetSetting("LCARS Terminal 3.0", "EXIT", doppelseter(i, 0), "")
                Do While strbooExitModulesThread = "1" And counter < 100
                    Sleep(100)
                    strbooExitModulesThread = GetSetting("LCARS Terminal 3.0", "EXIT", doppelseter(i, 0), "")
                    counter += 1
                Loop
            End If
        Next
    End Sub
End Module
