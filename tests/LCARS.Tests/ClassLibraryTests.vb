Imports ClassLibrary

Public Class ClassLibraryTests

    <Fact>
    Public Sub Navigating_gives_the_command_of_an_lcars_address_only()
        Dim objWeb As New Class_Webbrowser
        ' Navigating returns what follows the lcars: scheme and an empty string for an address
        ' with any other scheme, such as a local file.
        Assert.Equal("science_load?dir=astronomy", objWeb.Navigating("lcars:science_load?dir=astronomy"))
        Assert.Equal("", objWeb.Navigating("file:///work/Themes/Default/index.htm"))
    End Sub

    <Fact>
    Public Sub DocumentCompleted_shows_the_browser_on_the_first_page_only()
        Dim objWeb As New Class_Webbrowser
        Dim booStarted As Boolean = False, booVisible As Boolean = False
        ' The first call sets both flags passed in; the second call, made with booStarted already
        ' True, must leave booVisible False.
        objWeb.DocumentCompleted(booStarted, booVisible)
        Assert.True(booStarted)
        Assert.True(booVisible)
        booVisible = False
        objWeb.DocumentCompleted(booStarted, booVisible)
        Assert.False(booVisible)
    End Sub

    <Fact>
    Public Sub Settings_default_to_the_working_folder_and_store_what_they_read()
        ' With no stored directory, Class_Settings falls back to the current folder, which
        ' FreshSettings has just set to Root, and writes that value back to the store.
        FreshSettings(booWithDirectory:=False)
        Dim objSettings As New Class_Settings
        Assert.Equal(CurDir(), objSettings.strDirectory)
        Assert.Equal("Default", objSettings.strTheme)
        Assert.Equal(CurDir(), GetSetting(App, "Default", "Directory", ""))

        ' Values stored beforehand take precedence over the defaults when the next instance is
        ' constructed.
        SaveSetting(App, "Default", "Theme", "Blue")
        SaveSetting(App, "Default", "Directory", "/elsewhere")
        objSettings = New Class_Settings
        Assert.Equal("Blue", objSettings.strTheme)
        Assert.Equal("/elsewhere", objSettings.strDirectory)
    End Sub

    <Fact>
    Public Sub SetSize_takes_the_size_of_the_body_background_image()
        Dim intWidth As Integer = 1, intHeight As Integer = 1
        Dim objWeb As New Class_Webbrowser
        objWeb.SetSize(intWidth, intHeight, Root & "\Themes\Default\terminal\quit.htm")
        ' SetSize replaces the two by-reference sizes with the dimensions of the page body's
        ' background image; the starting 1 by 1 shows that both were overwritten.
        Assert.Equal(New Drawing.Size(300, 220), New Drawing.Size(intWidth, intHeight))

        ' a page without an image leaves the size as it is
        objWeb.SetSize(intWidth, intHeight, Root & "\Themes\Default\black.htm")
        Assert.Equal(New Drawing.Size(300, 220), New Drawing.Size(intWidth, intHeight))
    End Sub

    <Fact>
    Public Sub Shareware_is_unregistered_and_refuses_a_wrong_code_without_storing_it()
        FreshSettings()
        Dim objShareware As New Class_Shareware
        ' A fresh store holds no registration, so Check_Shareware returns an empty string.
        Assert.Equal("", objShareware.Check_Shareware())

        Dim strMessage As String = ""
        ' The refused code opens a message box, which the answer step records by its caption and
        ' closes; afterwards neither Skey nor Name may be stored.
        WhileDialogs(Sub() objShareware.Register_Shareware("register_username=Jean+Luc&register_date=20240101&register_code=1-2-3", Root, "Default"),
                     Sub(objDialog)
                         strMessage = objDialog.Text
                         objDialog.Close()
                     End Sub)
        Assert.Equal("LCARS Terminal", strMessage)
        Assert.Equal("", GetSetting(App, "Default", "Skey", ""))
        Assert.Equal("", GetSetting(App, "Default", "Name", ""))
        Assert.Equal("", objShareware.Check_Shareware())
    End Sub

End Class
