''' <summary>
''' Supports an embedded browser: flags the first completed page load, extracts the command from
''' "lcars:" links, and takes a window size from the background image named in an HTML page's BODY
''' tag.
''' </summary>
Public Class Class_Webbrowser

    Public Sub DocumentCompleted(ByRef booStartup As Boolean, ByRef booVisible As Boolean)
        If booStartup = False Then
            booStartup = True
            booVisible = True
        End If
    End Sub

    Public Function Navigating(ByVal strUrl As String) As String
        Dim strReturnVal As String = ""
        ' For example "lcars:exit" returns "exit"; other URLs give an empty string.
        If Mid(strUrl, 1, 6) = "lcars:" Then
            strReturnVal = Mid(strUrl, 7)
        End If
        Return strReturnVal
    End Function

    Public Sub SetSize(ByRef intWidth As Integer, ByRef intHeight As Integer, ByVal strHtml As String)

        On Error Resume Next
        Dim objBuffer As Object, strBuffer As String
        Dim objImage As System.Drawing.Image

        objBuffer = My.Computer.FileSystem.ReadAllText(strHtml)
        strBuffer = Mid(objBuffer, InStr(objBuffer, "<BODY", vbTextCompare))
        strBuffer = Mid(strBuffer, 1, InStr(strBuffer, ">"))
        strBuffer = Mid(strBuffer, InStr(strBuffer, "url('", vbTextCompare) + 5)

        ' The image path is relative to the HTML file's folder, e.g. url('bg.png') in
        ' C:\x\page.html yields C:\x\bg.png.
        strBuffer = Mid(strHtml, 1, InStrRev(strHtml, "\")) & Mid(strBuffer, 1, InStr(strBuffer, "')") - 1)

        objImage = System.Drawing.Image.FromFile(IO.Path.GetFullPath(strBuffer))

        If objImage.Width > 0 Then
            intWidth = objImage.Width
            intHeight = objImage.Height
        End If

    End Sub

End Class
