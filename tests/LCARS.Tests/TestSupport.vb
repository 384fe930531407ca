' Runs the tests one at a time: they share the stored settings of the test run's own HOME.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestSupport
    Public Const App As String = "LCARS Terminal 3.0"

    ''' <summary>The repository's root, which holds Themes\ and database\.</summary>
    Public ReadOnly Property Root As String
        Get
            Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(strDir, "LCARS.sln"))
                strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c, "\"c))
            Loop
            Return strDir
        End Get
    End Property

    ''' <summary>Forgets every stored setting, then stores the root and theme as the terminal would.</summary>
    Public Sub FreshSettings(Optional ByVal booWithDirectory As Boolean = True)
        Try
            DeleteSetting(App)
        Catch
        End Try
        Environment.CurrentDirectory = Root
        If booWithDirectory Then
            SaveSetting(App, "Default", "Directory", Root)
            SaveSetting(App, "Default", "Theme", "Default")
        End If
    End Sub

    ''' <summary>Lets the forms handle their messages until the condition holds or the time is up.</summary>
    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal intMilliseconds As Integer = 5000) As Boolean
        Dim dtmEnd As DateTime = DateTime.Now.AddMilliseconds(intMilliseconds)
        Do Until condition() OrElse DateTime.Now > dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ''' <summary>Runs the action and answers each dialog that it opens with the given step; a dialog
    ''' still open after 30 seconds is closed and fails the test.</summary>
    Public Sub WhileDialogs(ByVal action As Action, ByVal answer As Action(Of Form))
        Dim objTimer As New Timer With {.Interval = 200}
        Dim seen As New HashSet(Of Form)
        Dim dtmEnd As DateTime = DateTime.Now.AddSeconds(30)
        Dim booStuck As Boolean = False
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms
                                          If objForm.Modal AndAlso DateTime.Now > dtmEnd Then
                                              booStuck = True
                                              objForm.Close()
                                              Exit For
                                          End If
                                          If objForm.Modal AndAlso objForm.Visible AndAlso seen.Add(objForm) Then
                                              answer(objForm)
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        Try
            action()
        Finally
            objTimer.Dispose()
        End Try
        Assert.False(booStuck, "a dialog stayed open")
    End Sub

    Public Function Find(Of T As Control)(ByVal objParent As Control, ByVal strName As String) As T
        Return CType(objParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>The control of the page shown in the form that carries the text, or Nothing.</summary>
    Public Function FindText(ByVal objParent As Control, ByVal strText As String) As Control
        For Each objChild As Control In objParent.Controls
            If objChild.Text = strText AndAlso Not TypeOf objChild Is TextBox Then Return objChild
            Dim objFound As Control = FindText(objChild, strText)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the page's link or button with the text, as a user would.</summary>
    Public Sub Press(ByVal objParent As Control, ByVal strText As String)
        Dim objControl As Control = FindText(objParent, strText)
        If TypeOf objControl Is LinkLabel Then
            Dim objLink As LinkLabel = CType(objControl, LinkLabel)
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(objLink, New Object() {New LinkLabelLinkClickedEventArgs(objLink.Links(0))})
        Else
            CType(objControl, Button).PerformClick()
        End If
    End Sub

    ''' <summary>Types the value into the page's input of that name and presses the button.</summary>
    Public Sub Submit(ByVal objParent As Control, ByVal strName As String, ByVal strValue As String, ByVal strButton As String)
        Find(Of TextBox)(objParent, strName).Text = strValue
        Press(objParent, strButton)
    End Sub
End Module
