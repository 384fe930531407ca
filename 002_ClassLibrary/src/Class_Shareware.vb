''' <summary>
''' Validates a registration code derived from a date and user name against three checksums, and
''' keeps a valid registration in the application's settings. Register_Shareware parses a
''' form-encoded string, splits the code into three dash-separated numbers, recomputes the checksums
''' over the date followed by the name, and on a match saves name, date and numbers, then plays a
''' theme sound and shows a message. Check_Shareware later reads those saved values and repeats the
''' checksums, so it can only report a name after a registration has been saved.
''' </summary>
Public Class Class_Shareware

    ''' <summary>
    ''' Returns the registered name, or an empty string when keys are still at their "1" defaults,
    ''' checksums differ or the date window has passed.
    ''' </summary>
    Public Function Check_Shareware() As String
        Dim lngNow As Long, lngDeadline As Long, strDate As String, dtmDate As Object, objEnd As Object
        Dim lngI As Long, lngEnd As Long
        Dim strS_key As String, strL_key As String, strName As String, strX_key As String
        Dim strC_key As String, strReturnVal As String

        strS_key = GetSetting("LCARS Terminal 3.0", "Default", "Skey", "1")
        strL_key = GetSetting("LCARS Terminal 3.0", "Default", "Lkey", "1")
        strX_key = GetSetting("LCARS Terminal 3.0", "Default", "Xkey", CStr("1"))

        strName = GetSetting("LCARS Terminal 3.0", "Default", "Name", "1")
        strDate = GetSetting("LCARS Terminal 3.0", "Default", "Date", "20010101")
        strReturnVal = ""

        '- get the current date -
        lngNow = Val(Format(Now, "yyyymmdd"))
        lngDeadline = Val(strDate)

        '-----------------------------------
        '- make the date for the dateadd() -
        '-----------------------------------
        strC_key = Mid(strDate, 7, 2) & "-" & MonthName(CLng(Mid(strDate, 5, 2))) & "-" & Left(strDate, 4)
        dtmDate = CDate(strC_key)
        objEnd = DateAdd("m", 12, dtmDate)
        lngEnd = Val(Format(objEnd, "yyyymmdd"))

        strC_key = strDate & strName

        '- to protect that it works past dec 25 -
        If lngEnd >= 20050101 Then lngEnd = lngNow

        '- make the check -
        If strS_key <> "1" And strL_key <> "1" And strX_key <> "1" And strC_key <> "1" And strDate <> "1" And lngNow <= lngEnd Then

            Dim lngLen As Long, lngSum2 As Long, lngSum3 As Long

            ' lngLen is the length plus the character codes of the first eight characters, lngSum2
            ' adds each character times its position, and lngSum3 adds six times that weighted sum
            ' again. For "AB": lngLen 2+65+66=133, lngSum2 133+65+132=330, lngSum3 330+6*197=1512.
            lngLen = Len(strC_key)
            For lngI = 1 To Len(strC_key)
                If lngI < 9 Then lngLen = lngLen + Asc(Mid(strC_key, lngI, 1))
            Next

            lngSum2 = lngLen
            For lngI = 1 To Len(strC_key)
                lngSum2 = lngSum2 + lngI * Asc(Mid(strC_key, lngI, 1))
            Next

            lngSum3 = lngSum2
            For lngI = 1 To Len(strC_key)
                lngSum3 = lngSum3 + lngI * Asc(Mid(strC_key, lngI, 1))
                lngSum3 = lngSum3 + lngI * 5 * Asc(Mid(strC_key, lngI, 1))
            Next

            If Val(strS_key) = lngLen And Val(strL_key) = lngSum2 And Val(strX_key) = lngSum3 Then
                strReturnVal = strName
            End If
        End If
        Check_Shareware = strReturnVal
    End Function

    ''' <summary>
    ''' Returns True on every path; the outcome reaches the user only as a sound and message box,
    ''' and only a matching code changes stored settings.
    ''' </summary>
    Public Function Register_Shareware(ByVal strVars As String, ByVal strDirectory As String, ByVal strTheme As String) As Boolean
        '*** javascript does most of the error handling ***
        Dim blnReturnVal As Boolean

        ' Errors are skipped line by line, so a code without dashes makes the split below fail
        ' partway and the key comparison then fails.
        On Error Resume Next

        blnReturnVal = False


        Dim objI As Object, lngI As Long, strArray() As [String], strArray1() As [String]
        Dim strName As String = "", strDate As String = "", strCode As String = ""
        Dim objNow As Object, lngNow As Long, lngDeadline As Long
        Dim strDate2 As String
        Dim strS_key As String, strL_key As String, strX_key As String

        ' Expects pairs like
        ' register_username=A+B&register_date=20010101&register_code=133-330-1512; other keys are
        ' ignored, a repeated key keeps its last value, and + in the name becomes a space.
        strArray = strVars.Split("&".ToCharArray())
        For Each objI In strArray
            strArray1 = objI.Split("=".ToCharArray())
            If strArray1(0) = "register_username" Then strName = strArray1(1).Replace("+", " ")
            If strArray1(0) = "register_date" Then strDate = strArray1(1)
            If strArray1(0) = "register_code" Then strCode = strArray1(1)
        Next

        '-- start check code --
        blnReturnVal = False

        If strName <> "" And strDate <> "" And strCode <> "" Then

            Dim lngLen As Long, lngSum2 As Long, lngSum3 As Long
            strDate2 = ""

            strS_key = ""
            strL_key = ""
            strX_key = ""
            strDate2 = ""


            '-----------------------------------------
            '- make /programfiles/msac/d011/testdate -
            '-----------------------------------------
            strDate2 = Mid(strDate, 7, 2) & "-" & MonthName(Mid(strDate, 5, 2)) & "-" & Mid(strDate, 1, 4)

            '- make date for the dateadd() to be part of the register_code -
            objI = CDate(strDate2)
            lngDeadline = Val(strDate)
            objNow = DateAdd("m", 12, objI)
            lngNow = Val(Format(objNow, "yyyymmdd"))

            '- if registered before 2006 -
            If lngNow < 20050101 Then lngNow = lngDeadline


            strDate2 = strDate & strName
            If strDate2 <> "" And strCode <> "" And lngDeadline <= lngNow Then
                ' Splits "S-L-X" at the dashes, e.g. "133-330-1512" gives S 133, L 330 and X 1512.
                strS_key = Mid(strCode, 1, InStr(strCode, "-") - 1)
                strL_key = Mid(strCode, InStr(strCode, "-") + 1)
                strX_key = Mid(strL_key, InStr(strL_key, "-") + 1)
                strL_key = Mid(strL_key, 1, InStr(strL_key, "-") - 1)

                ' The same computation Check_Shareware repeats later on the saved values.
                lngLen = Len(strDate2)
                For lngI = 1 To Len(strDate2)
                    If lngI < 9 Then lngLen = lngLen + Asc(Mid(strDate2, lngI, 1))
                Next

                lngSum2 = lngLen
                For lngI = 1 To Len(strDate2)
                    lngSum2 = lngSum2 + lngI * Asc(Mid(strDate2, lngI, 1))
                Next

                lngSum3 = lngSum2
                For lngI = 1 To Len(strDate2)
                    lngSum3 = lngSum3 + lngI * Asc(Mid(strDate2, lngI, 1))
                    lngSum3 = lngSum3 + lngI * 5 * Asc(Mid(strDate2, lngI, 1))
                Next

                If Val(strS_key) = lngLen And Val(strL_key) = lngSum2 And Val(strX_key) = lngSum3 Then
                    blnReturnVal = True
                End If
            End If
            ' The saved keys are what Check_Shareware reads back; the sound plays only if the
            ' theme file exists.
            If blnReturnVal = True Then
                SaveSetting("LCARS Terminal 3.0", "Default", "Name", strName)
                SaveSetting("LCARS Terminal 3.0", "Default", "Date", strDate)
                SaveSetting("LCARS Terminal 3.0", "Default", "Skey", strS_key)
                SaveSetting("LCARS Terminal 3.0", "Default", "Lkey", strL_key)
                SaveSetting("LCARS Terminal 3.0", "Default", "Xkey", strX_key)

                strDate2 = strDirectory & "\Themes\" + strTheme + "\terminal\register_ok.wav"
                If My.Computer.FileSystem.FileExists(strDate2) Then
                    My.Computer.Audio.Play(strDate2)
                End If

                '- make the date a bit prettier -
                objNow = DateAdd("m", -12, objNow)
                strDate = Format(objNow, "dd MMMM yyyy")

                MsgBox("Registered to: " + strName + vbCrLf + "Date: " + strDate, vbInformation, "LCARS Terminal")
            End If
        End If

        If blnReturnVal = False Then
            strDate2 = strDirectory + "\Themes\" + strTheme + "\terminal\register_notok.wav"
            If My.Computer.FileSystem.FileExists(strDate2) Then
                My.Computer.Audio.Play(strDate2)
            End If
            '- not a proper code -
            MsgBox("Registered incorrect!", vbInformation, "LCARS Terminal")
        End If
        Return True
    End Function

End Class
