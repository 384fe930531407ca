Imports LCARS_Science

Public Class ScienceTests

    Private Shared ReadOnly Property ListTemplate As String
        Get
            Return Root & "/Themes/Default/science/list.htm.template"
        End Get
    End Property

    Private Shared ReadOnly Property DetailTemplate As String
        Get
            Return Root & "\Themes\Default\science\detailview.htm.template"
        End Get
    End Property

    ''' <summary>
    ''' Pulls the dir/item pair out of each link in a listing, where the ampersand is HTML-escaped,
    ''' and sorts the pairs so the asserts do not depend on listing order; a link with
    ''' dir=astronomy&amp;amp;item=sun.txt gives astronomy/sun.txt.
    ''' </summary>
    Private Shared Function Items(ByVal strList As String) As String()
        Return Text.RegularExpressions.Regex.Matches(strList, "dir=(\w+)&amp;item=([\w.]+)").Cast(Of Text.RegularExpressions.Match)() _
            .Select(Function(m) m.Groups(1).Value & "/" & m.Groups(2).Value).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub Start_places_the_panes_in_the_terminal_bounds_and_browses_to_an_entry_and_exit()
        FreshSettings()
        ' Running=True and the Desktop values describe a terminal already up, and the form takes
        ' its bounds from the Desktop values.
        SaveSetting(App, "Default", "Running", "True")
        SaveSetting(App, "Desktop", "Left", "180")
        SaveSetting(App, "Desktop", "Top", "70")
        SaveSetting(App, "Desktop", "Width", "900")
        SaveSetting(App, "Desktop", "Height", "600")
        ' The module's EXIT entry starts at 1 so the test can see the form reset it to 0 on start
        ' and set it to 2 on EXIT.
        SaveSetting(App, "EXIT", "LCARS Terminal - Science", "1")
        Dim objForm As New Form_Main
        objForm.Show()
        Assert.Equal(New Drawing.Rectangle(180, 70, 900, 600), objForm.Bounds)
        ' Both panes sit below a 110-pixel strip, so each is 600 - 110 = 490 high; the list pane
        ' is 300 wide, and the detail pane starts 10 pixels to its right, filling 900 - 310 = 590.
        Assert.Equal(New Drawing.Rectangle(0, 110, 300, 490), objForm.WebBrowser2.Bounds)
        Assert.Equal(New Drawing.Rectangle(310, 110, 590, 490), objForm.WebBrowser3.Bounds)
        Assert.Equal("0", GetSetting(App, "EXIT", "LCARS Terminal - Science", ""))
        ' Pump keeps the message loop running until the list pane has shown its opening page.
        Assert.True(Pump(Function() objForm.WebBrowser2.Visible AndAlso FindText(objForm.WebBrowser2, "Choose a folder or search.") IsNot Nothing))

        ' A folder pressed in the menu pane loads its list into WebBrowser2, and an entry pressed
        ' there loads its detail view into WebBrowser3.
        Press(objForm.WebBrowser1, "BIOLOGY")
        Assert.True(Pump(Function() FindText(objForm.WebBrowser2, "DNA") IsNot Nothing))
        Press(objForm.WebBrowser2, "DNA")
        Assert.True(Pump(Function() FindText(objForm.WebBrowser3, "Deoxyribonucleic acid carries the genetic instructions of all known organisms.") IsNot Nothing))

        Press(objForm.WebBrowser1, "EXIT")
        Assert.True(Pump(Function() objForm.IsDisposed))
        Assert.Equal("2", GetSetting(App, "EXIT", "LCARS Terminal - Science", ""))
    End Sub

    <Fact>
    Public Sub LoadDir_lists_a_folder_through_the_template()
        Dim strList As String = LoadDir(Root & "\database\astronomy", ListTemplate)
        Assert.Equal({"astronomy/moon.txt", "astronomy/sun.txt"}, Items(strList))
        ' a text entry's title is its first 80 characters
        Assert.Contains(">The Sun" & vbCrLf & "The star at the centre of the Solar System, a nearly perfect sphere of </a>", strList)
        ' The page starts with <html> and ends with a lone line feed, not a carriage return and
        ' line feed.
        Assert.StartsWith("<html>", strList)
        Assert.EndsWith("</body></html>" & vbLf, strList)

        strList = LoadDir(Root & "\database\biology", ListTemplate)
        Assert.Contains(">DNA</a>", strList)

        ' A missing folder still renders the template, with the empty-list message and no %title%
        ' placeholder left over.
        strList = LoadDir(Root & "\database\nowhere", ListTemplate)
        Assert.Contains("No entries found.", strList)
        Assert.DoesNotContain("%title%", strList)
    End Sub

    <Fact>
    Public Sub SearchDir_searches_all_folders_or_only_the_one_listed_last()
        ' Listing astronomy first makes it the folder listed last, which a search with
        ' search_current is then limited to.
        LoadDir(Root & "\database\astronomy", ListTemplate)
        Dim strDatabase As String = Root & "\database\"
        ' Without search_current every folder under database is searched, and "the" matches all
        ' four entries.
        Assert.Equal({"astronomy/moon.txt", "astronomy/sun.txt", "biology/cell.txt", "biology/dna.htm"},
                     Items(SearchDir("science_searchfor=the", strDatabase, ListTemplate)))
        Assert.Equal({"astronomy/moon.txt", "astronomy/sun.txt"},
                     Items(SearchDir("science_searchfor=the&search_current.x=1&search_current.y=1", strDatabase, ListTemplate)))
        ' the key ignores case, and a plus sign stands for a space
        Assert.Equal({"biology/cell.txt"}, Items(SearchDir("science_searchfor=BASIC+structural", strDatabase, ListTemplate)))
        ' A key found in no entry gives the empty-list message.
        Assert.Contains("No entries found.", SearchDir("science_searchfor=warp+core", strDatabase, ListTemplate))
    End Sub

    <Fact>
    Public Sub LoadItem_fills_the_detail_template_and_refuses_paths_outside_the_database()
        ' For sun.txt the companion files sun.jpg and sun.wav replace the default picture and
        ' sound, and the menu with type_pic.png is added.
        Dim strView As String = LoadItem("dir=astronomy&item=sun.txt", DetailTemplate, Root)
        Assert.Contains("The Sun<br />", strView)
        Assert.Contains("src='" & Root & "/database/astronomy/sun.jpg'", strView)
        Assert.Contains("type_pic.png", strView)
        Assert.Contains("playSound('" & Root & "/database/astronomy/sun.wav')", strView)
        Assert.Contains("src=""" & Root & "/database/astronomy/sun.wav""", strView)

        ' an entry with no companions keeps the default picture and sound, and has no menu
        strView = LoadItem("dir=astronomy&item=moon.txt", DetailTemplate, Root)
        Assert.Contains("detailview.png", strView)
        Assert.Contains("src=""item.wav""", strView)
        Assert.DoesNotContain("type_pic.png", strView)

        ' a web entry is shown as it is
        Assert.Equal(File.ReadAllText(Root & "/database/biology/dna.htm"), LoadItem("dir=biology&item=dna.htm", DetailTemplate, Root))

        Dim strTemplate As String = File.ReadAllText(Root & "/Themes/Default/science/detailview.htm.template")
        ' A dir or item that leads out of the database folder, or an entry that does not exist,
        ' returns the template unchanged.
        Assert.Equal(strTemplate, LoadItem("dir=..&item=LCARS.sln", DetailTemplate, Root))
        Assert.Equal(strTemplate, LoadItem("dir=astronomy&item=../../LCARS.sln", DetailTemplate, Root))
        Assert.Equal(strTemplate, LoadItem("dir=astronomy&item=pluto.txt", DetailTemplate, Root))
    End Sub

End Class
