''' <summary>
''' One test a job of the Utility dialog, driven as the program drives it. The registry is the test
''' host's own (HOME and MONO_REGISTRY_PATH set by the README's test command); the tests of this
''' one class share it and run one after another.
''' </summary>
Public Class UtilityTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. The guard stops
    ''' the deletes from reaching a real registry. Passing False lets the delete succeed even when
    ''' the tree is already gone, so each test starts with no SOFTWARE or Software keys.
    ''' </summary>
    Public Sub New()
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then Throw New InvalidOperationException("Run with the README's test command.")
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software", False)
    End Sub

    ''' <summary>
    ''' CreateSubKey makes the whole path, including missing parents. The Using block closes the key
    ''' before Utility is constructed and reads it.
    ''' </summary>
    Private Shared Sub Lay(root As RegistryKey, path As String, name As String, value As String)
        Using key = root.CreateSubKey(path)
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>
    ''' The True argument searches nested containers too. Indexing with (0) throws if no control has
    ''' that name. The Object result is used late-bound (.Text, .Checked, assignment to ComboBox),
    ''' which needs Option Strict Off.
    ''' </summary>
    Private Shared Function Find(form As Form, name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub NeitherInstalledFindsNoVersion()
        Using u As New Utility
            Dim KeyName As String = "", Version As String = ""
            ' With the constructor's wipe and nothing laid, both lookups must come back null or
            ' empty.
            Assert.True(String.IsNullOrEmpty(u.OpenRegArcGIS(KeyName, Version)))
            Assert.True(String.IsNullOrEmpty(u.OpenRegPro(KeyName, Version)))
        End Using
    End Sub

    <Fact>
    Public Sub StartListsBothAppsArcMapFirst()
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.7", "RealVersion", "10.7.1")
        Lay(Registry.LocalMachine, "SOFTWARE\Esri\ArcGISPro", "RealVersion", "2.5.0")
        Using u As New Utility
            u.Show()
            Dim combo As ComboBox = Find(u, "AppCombobox")
            ' ArcMap must come first even though both keys exist. SelectedIndex 0 means the label
            ' shows ArcMap's code. No dbfDefault was laid, and "UTF-8" is what an unset value
            ' displays as.
            Assert.Equal({"ArcMap", "ArcGIS Pro"}, combo.Items.Cast(Of String)())
            Assert.Equal(0, combo.SelectedIndex)
            Assert.Equal("UTF-8", Find(u, "CurrentCode").Text)
            ' OK and Apply stay disabled until a radio button is checked.
            Assert.False(Find(u, "OK_button").Enabled)
            Assert.False(Find(u, "Apply_button").Enabled)
            ' ToolTipSJIS is non-public, so it is read by reflection. tips is Object, and
            ' GetToolTip is called late-bound.
            Dim tips = u.GetType().GetProperty("ToolTipSJIS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(u)
            Assert.NotEmpty(tips.GetToolTip(Find(u, "SJIS_Button")))
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingProShowsItsCodeAndClearsTheChoice()
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.7", "RealVersion", "10.7.1")
        Lay(Registry.LocalMachine, "SOFTWARE\Esri\ArcGISPro", "RealVersion", "2.5.0")
        Lay(Registry.CurrentUser, "Software\ESRI\ArcGISPro\Common\CodePage", "dbfDefault", "Shift_JIS")
        Using u As New Utility
            u.Show()
            Find(u, "UTF_Button").Checked = True
            Find(u, "AppCombobox").SelectedIndex = 1
            Assert.Equal("SJIS (Shift_JIS)", Find(u, "CurrentCode").Text)
            Assert.False(Find(u, "UTF_Button").Checked)
            Assert.False(Find(u, "OK_button").Enabled)
            Assert.False(Find(u, "Apply_button").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyWritesShiftJisAndStaysOpen()
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.7", "RealVersion", "10.7.1")
        Using u As New Utility
            u.Show()
            Find(u, "SJIS_Button").Checked = True
            Assert.True(Find(u, "OK_button").Enabled)
            Assert.True(Find(u, "Apply_button").Enabled)
            ' Apply should write "SJIS" under the HKCU key named after the HKLM key, Desktop10.7.
            ' It should then refresh the label and disable Apply again, while the form stays
            ' shown.
            Find(u, "Apply_button").PerformClick()
            Assert.Equal("SJIS", Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\Desktop10.7\Common\CodePage", "dbfDefault", Nothing))
            Assert.Equal("SJIS (Shift_JIS)", Find(u, "CurrentCode").Text)
            Assert.False(Find(u, "Apply_button").Enabled)
            Assert.True(u.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OkWritesUtf8AndCloses()
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.7", "RealVersion", "10.7.1")
        Using u As New Utility
            u.Show()
            Find(u, "UTF_Button").Checked = True
            ' OK writes and then disposes the form. The later Dispose from the Using block is a
            ' repeat call, which IDisposable permits.
            Find(u, "OK_button").PerformClick()
            Assert.Equal("UTF-8", Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\Desktop10.7\Common\CodePage", "dbfDefault", Nothing))
            Assert.True(u.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesWithoutWriting()
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.7", "RealVersion", "10.7.1")
        Using u As New Utility
            u.Show()
            Find(u, "SJIS_Button").Checked = True
            Find(u, "Cancel_button").PerformClick()
            ' GetValue returns Nothing when the key was never created, so this proves Cancel wrote
            ' nothing.
            Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\Desktop10.7\Common\CodePage", "dbfDefault", Nothing))
            Assert.True(u.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ArcMapFoundUnderWow6432NodeWhenItsArcGISKeyExists()
        ' The ArcGIS key is created empty and closed at once; only its existence is set up.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\ESRI\ArcGIS").Close()
        ' RealVersion here is "10.7" with no patch digit.
        Lay(Registry.LocalMachine, "SOFTWARE\Wow6432Node\ESRI\Desktop10.7", "RealVersion", "10.7")
        Using u As New Utility
            u.Show()
            Assert.Equal({"ArcMap"}, CType(Find(u, "AppCombobox"), ComboBox).Items.Cast(Of String)())
            Assert.Equal("UTF-8", Find(u, "CurrentCode").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ArcMap1061FoundWithout107AndSetUnderDesktop106()
        ' Only 10.6 is present, with version 10.6.1, so both the read and the write use
        ' Desktop10.6.
        Lay(Registry.LocalMachine, "SOFTWARE\ESRI\Desktop10.6", "RealVersion", "10.6.1")
        Lay(Registry.CurrentUser, "Software\ESRI\Desktop10.6\Common\CodePage", "dbfDefault", "SJIS")
        Using u As New Utility
            u.Show()
            Assert.Equal("SJIS (Shift_JIS)", Find(u, "CurrentCode").Text)
            Find(u, "UTF_Button").Checked = True
            Find(u, "Apply_button").PerformClick()
            Assert.Equal("UTF-8", Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\Desktop10.6\Common\CodePage", "dbfDefault", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ProFoundUnderArcGISPro10AndSetThere()
        ' Pro 1.0 lives under ArcGISPro1.0. The same form then applies UTF-8 and confirms SJIS
        ' with OK, so both buttons write to that key in turn.
        Lay(Registry.LocalMachine, "SOFTWARE\Esri\ArcGISPro1.0", "RealVersion", "1.0")
        Using u As New Utility
            u.Show()
            Assert.Equal({"ArcGIS Pro"}, CType(Find(u, "AppCombobox"), ComboBox).Items.Cast(Of String)())
            Find(u, "UTF_Button").Checked = True
            Find(u, "Apply_button").PerformClick()
            Assert.Equal("UTF-8", Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\ArcGISPro1.0\Common\CodePage", "dbfDefault", Nothing))
            Assert.Equal("UTF-8", Find(u, "CurrentCode").Text)
            Find(u, "SJIS_Button").Checked = True
            Find(u, "OK_button").PerformClick()
            Assert.Equal("SJIS", Registry.GetValue("HKEY_CURRENT_USER\Software\ESRI\ArcGISPro1.0\Common\CodePage", "dbfDefault", Nothing))
        End Using
    End Sub
End Class
