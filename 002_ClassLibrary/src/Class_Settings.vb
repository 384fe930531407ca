''' <summary>
''' Reads the theme name and working directory from the application's stored settings, defaulting to
''' "Default" and the current directory, then writes both back.
''' </summary>
Public Class Class_Settings

    Public strDirectory
    Public strTheme
  
    Public Sub New()

        strDirectory = CurDir()
        strTheme = "Default"

        '- read theme & directory -
        strTheme = GetSetting("LCARS Terminal 3.0", "Default", "Theme", strTheme)
        strDirectory = GetSetting("LCARS Terminal 3.0", "Default", "Directory", strDirectory)

        '--------------------
        '- set the settings -
        '--------------------
        SaveSetting("LCARS Terminal 3.0", "Default", "Directory", strDirectory)
        SaveSetting("LCARS Terminal 3.0", "Default", "Theme", strTheme)

    End Sub

End Class
