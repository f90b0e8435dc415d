' A Windows Forms dialog that reads and sets the default DBF character encoding (the dbfDefault
' registry value) that ArcMap or ArcGIS Pro uses for shapefiles. On load it reads
' HKEY_LOCAL_MACHINE to find which of the two applications is installed at an accepted version and
' lists them in AppCombobox. Choosing an entry reads that application's current encoding from
' HKEY_CURRENT_USER into the CurrentCode label and records the registry path segment that Apply
' and OK later write to. Apply writes the chosen encoding and keeps the dialog open, while OK
' writes it and closes.
Imports Microsoft.Win32
Public Class Utility
    ''' <summary>
    ''' Version string read for ArcMap; it stays empty when no accepted Desktop key is found, and
    ''' Load treats empty as not installed.
    ''' </summary>
    Dim RealVersion As String = ""
    Dim PRealVersion As String = ""
    Dim ArcVersionName As String = ""
    Dim NowCode As String
    ''' <summary>
    ''' Registry segment for Pro, either ArcGISPro or ArcGISPro1.0, set by SearchCurrentCodePro and
    ''' reused by Apply and OK.
    ''' </summary>
    Dim ProPath As String = ""
    Dim SelectApp As String = ""
    ''' <summary>
    ''' Accepted ArcMap versions: the first of each pair builds the Desktop key name, and both are
    ''' matched against RealVersion.
    ''' </summary>
    Dim PreVer As String = "10.6"
    Dim PreVer2 As String = "10.6.1"
    Dim CrtVer As String = "10.7"
    Dim CrtVer2 As String = "10.7.1"
    Private Property ex As Object
    Private Property AppCombobox_SelectedItem As String
    Private Sub Converter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim KeyName As String = ""
        ' The check below depends on the ByRef field RealVersion; OpenRegArcGIS and its helper
        ' fill it, while the return value is ignored.
        OpenRegArcGIS(KeyName, RealVersion)
        If RealVersion <> "" Then
            AppCombobox.Items.Add("ArcMap")
        End If
        OpenRegPro(KeyName, PRealVersion)
        If PRealVersion <> "" Then
            AppCombobox.Items.Add("ArcGIS Pro")
        End If
        ' Closing the form here ends the dialog when neither application was detected.
        If RealVersion = "" And PRealVersion = "" Then
            MsgBox("ArcMap または ArcGIS Pro がインストールされていないか、対象バージョンではありません。", MsgBoxStyle.OkOnly, "シェープファイル文字コード設定ユーティリティ")
            Me.Close()
        Else
            AppCombobox.DropDownStyle = ComboBoxStyle.DropDownList
            ' Setting the index raises SelectedIndexChanged, which reads the current encoding and
            ' sets SelectApp before the user can press Apply or OK. When both applications are
            ' present, index 0 is ArcMap because it was added first.
            AppCombobox.SelectedIndex = 0
            Dim strMessageUTF As String = "属性のフィールド名に定義できる最大日本語文字数は 3 文字、" & vbCrLf & "Text 型の属性フィールドに格納できる最大日本語文字数は 84 文字です。"
            Dim strMessageSJIS As String = "属性のフィールド名に定義できる最大日本語文字数は 5 文字、" & vbCrLf & "Text 型の属性フィールドに格納できる最大日本語文字数は 127 文字です。" & vbCrLf & "ArcGIS 10.2 以前からのシェープファイルを継続して使用する場合は" & vbCrLf & "Shift_JIS への設定をおすすめします。"
            Dim strMessageEUC As String = "文字コードを EUC に設定します。"
            ToolTipUTF.SetToolTip(Me.UTF_Button, strMessageUTF)
            ToolTipSJIS.SetToolTip(Me.SJIS_Button, strMessageSJIS)
            OK_button.Enabled = False
            Apply_button.Enabled = False
        End If
    End Sub

    Private Sub AppCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppCombobox.SelectedIndexChanged
        If AppCombobox.SelectedItem = "ArcMap" Then
            SearchCurrentCodeDesktop(NowCode)
            SelectApp = "Desktop"
        ElseIf AppCombobox.SelectedItem = "ArcGIS Pro" Then
            SearchCurrentCodePro(NowCode)
            SelectApp = "Pro"
        End If
        ' Clearing a checked radio button raises its CheckedChanged handler, which enables OK and
        ' Apply. Because of this, the two disabling lines have to run after the unchecking.
        UTF_Button.Checked = False
        SJIS_Button.Checked = False
        OK_button.Enabled = False
        Apply_button.Enabled = False
    End Sub

    Private Sub Apply_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Apply_button.Click
        Dim CodeValue As String = ""
        If SelectApp = "Desktop" Then
            ' ArcVersionName comes from SearchCurrentCodeDesktop, for example Desktop10.7, which
            ' gives Software\ESRI\Desktop10.7\Common\CodePage.
            Dim SubKeyPath As String = "Software\ESRI\" & ArcVersionName & "\Common\CodePage"
            Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath, False)

            If UTF_Button.Checked = True Then
                CodeValue = "UTF-8"
            ElseIf SJIS_Button.Checked = True Then
                CodeValue = "SJIS"
            End If
            Try
                ' The read-only handle is closed before CreateSubKey, which opens the key for
                ' writing and creates it if it is missing.
                If KeyRegArc IsNot Nothing Then KeyRegArc.Close()
                KeyRegArc = Registry.CurrentUser.CreateSubKey(SubKeyPath)
                KeyRegArc.SetValue("dbfDefault", CodeValue)

                ' The label shows the same text that SearchCurrentCodeDesktop would show on a
                ' re-read: UTF-8 as is, and SJIS as "SJIS (Shift_JIS)".
                If CodeValue = "UTF-8" Then
                    CurrentCode.Text = CodeValue
                    KeyRegArc.Close()
                Else
                    CurrentCode.Text = "SJIS (Shift_JIS)"
                    KeyRegArc.Close()
                End If
            Catch ex As Exception
                Console.WriteLine("エラー:{0}", ex.Message)
            End Try
        ElseIf SelectApp = "Pro" Then
            ' ProPath was set by SearchCurrentCodePro when ArcGIS Pro was selected.
            Dim SubKeyPath As String = "Software\ESRI\" & ProPath & "\Common\CodePage"
            Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath, False)

            If UTF_Button.Checked = True Then
                CodeValue = "UTF-8"
            ElseIf SJIS_Button.Checked = True Then
                CodeValue = "SJIS"
            End If
            Try
                If KeyRegArc IsNot Nothing Then KeyRegArc.Close()
                KeyRegArc = Registry.CurrentUser.CreateSubKey(SubKeyPath)
                KeyRegArc.SetValue("dbfDefault", CodeValue)

                If CodeValue = "UTF-8" Then
                    CurrentCode.Text = CodeValue
                    KeyRegArc.Close()
                Else
                    CurrentCode.Text = "SJIS (Shift_JIS)"
                    KeyRegArc.Close()
                End If
            Catch ex As Exception
                Console.WriteLine("エラー:{0}", ex.Message)
            End Try
        End If
        Apply_button.Enabled = False
    End Sub

    ''' <summary>
    ''' Does the same registry write as Apply_button_Click but without updating the label, because
    ''' the dialog closes right afterward.
    ''' </summary>
    Private Sub OK_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_button.Click
        Dim CodeValue As String = ""
        If SelectApp = "Desktop" Then
            Dim SubKeyPath As String = "Software\ESRI\" & ArcVersionName & "\Common\CodePage"

            Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath, False)

            If UTF_Button.Checked = True Then
                CodeValue = "UTF-8"
            ElseIf SJIS_Button.Checked = True Then
                CodeValue = "SJIS"
            End If
            Try
                If KeyRegArc IsNot Nothing Then KeyRegArc.Close()
                KeyRegArc = Registry.CurrentUser.CreateSubKey(SubKeyPath)
                KeyRegArc.SetValue("dbfDefault", CodeValue)
                KeyRegArc.Close()
            Catch ex As Exception
                Console.WriteLine("エラー:{0}", ex.Message)
            End Try
        ElseIf SelectApp = "Pro" Then
            Dim SubKeyPath As String = "Software\ESRI\" & ProPath & "\Common\CodePage"

            Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath, False)

            If UTF_Button.Checked = True Then
                CodeValue = "UTF-8"
            ElseIf SJIS_Button.Checked = True Then
                CodeValue = "SJIS"
            End If
            Try
                If KeyRegArc IsNot Nothing Then KeyRegArc.Close()
                KeyRegArc = Registry.CurrentUser.CreateSubKey(SubKeyPath)
                KeyRegArc.SetValue("dbfDefault", CodeValue)
                KeyRegArc.Close()
            Catch ex As Exception
                Console.WriteLine("エラー:{0}", ex.Message)
            End Try
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Looks under the 32-bit registry view (Wow6432Node) when an ESRI\ArcGIS key exists there, and
    ''' otherwise under the plain SOFTWARE path. In each view the newer Desktop version is tried
    ''' first, and the older one only if nothing was found. For example, if Desktop10.7 is missing
    ''' and Desktop10.6 has RealVersion "10.6.1", the result is "10.6.1".
    ''' </summary>
    Function OpenRegArcGIS(ByRef KeyName As String, ByRef RealVersion As String)
        Dim SubKeyPath As String = "SOFTWARE\Wow6432Node\ESRI\ArcGIS"
        Dim SubKey As RegistryKey = Registry.LocalMachine.OpenSubKey(SubKeyPath, False)
        Dim ARCReg As RegistryKey = Nothing
        Dim GetValueName As String = "RealVersion"
        If SubKey IsNot Nothing Then
            KeyName = "SOFTWARE\Wow6432Node\ESRI\Desktop" & CrtVer
            GetRealVersion(ARCReg, KeyName, GetValueName)
            ' GetRealVersion writes the class field RealVersion. Load passes that same field here
            ' ByRef, so this check sees the value just read.
            If RealVersion = "" Then
                KeyName = "SOFTWARE\Wow6432Node\ESRI\Desktop" & PreVer
                GetRealVersion(ARCReg, KeyName, GetValueName)
            End If
            SubKey.Close()
        ElseIf SubKey Is Nothing Then
            KeyName = "SOFTWARE\ESRI\Desktop" & CrtVer
            GetRealVersion(ARCReg, KeyName, GetValueName)
            If RealVersion = "" Then
                KeyName = "SOFTWARE\ESRI\Desktop" & PreVer
                GetRealVersion(ARCReg, KeyName, GetValueName)
            End If
        End If
        Return RealVersion
    End Function

    ''' <summary>
    ''' Leaves RealVersion unchanged when the key does not exist. A missing RealVersion value sets
    ''' it to Nothing, which VB's string comparison treats as equal to "".
    ''' </summary>
    Function GetRealVersion(ByRef ARCReg As RegistryKey, ByVal keyName As String, ByVal GetValueName As String)
        Try
            ARCReg = Registry.LocalMachine.OpenSubKey(keyName)
            If ARCReg IsNot Nothing Then
                RealVersion = ARCReg.GetValue(GetValueName)
                ARCReg.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return RealVersion
    End Function

    ''' <summary>
    ''' Reads RealVersion from SOFTWARE\Esri\ArcGISPro. The ArcGISPro1.0 key is tried only when that
    ''' first key does not exist, not when it exists without a value.
    ''' </summary>
    Function OpenRegPro(ByRef KeyName As String, ByRef PRealVersion As String)
        Dim ProReg As RegistryKey
        Dim GetValueName As String = "RealVersion"
        KeyName = "SOFTWARE\Esri\ArcGISPro"
        ProReg = Registry.LocalMachine.OpenSubKey(KeyName)
        If ProReg IsNot Nothing Then
            Try
                PRealVersion = ProReg.GetValue(GetValueName)
                ProReg.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        If ProReg Is Nothing Then
            KeyName = "SOFTWARE\Esri\ArcGISPro1.0"
            ProReg = Registry.LocalMachine.OpenSubKey(KeyName)
            If ProReg IsNot Nothing Then
                Try
                    PRealVersion = ProReg.GetValue(GetValueName)
                    ProReg.Close()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End If
        Return PRealVersion
    End Function

    ''' <summary>
    ''' Maps both the x.y and x.y.1 forms of a version to the same DesktopX.Y key name, so 10.7.1
    ''' uses Desktop10.7. If no case matches, ArcVersionName keeps its earlier value, which is
    ''' initially empty.
    ''' </summary>
    Function SearchCurrentCodeDesktop(ByRef NowCode As String)
        Select Case RealVersion
            Case CrtVer, CrtVer2
                ArcVersionName = "Desktop" & CrtVer
            Case PreVer, PreVer2
                ArcVersionName = "Desktop" & PreVer
        End Select
        Dim SubKeyPath As String = "Software\ESRI\" & ArcVersionName & "\Common\CodePage"
        Dim GetValueName As String = "dbfDefault"
        Dim value As String = ""
        Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath, False)

        If KeyRegArc IsNot Nothing Then
            value = DirectCast(KeyRegArc.GetValue(GetValueName), String)
            ' Both spellings of Shift_JIS are shown with one label, and any other stored value is
            ' shown verbatim.
            If value = "SJIS" Or value = "Shift_JIS" Then
                CurrentCode.Text = "SJIS (Shift_JIS)"
            Else
                CurrentCode.Text = value
            End If
            ' A key with no dbfDefault value is displayed as UTF-8, the same as when the key is
            ' missing. This happens only for the accepted versions.
            If value Is Nothing Or value = "" Then
                If RealVersion = CrtVer Or RealVersion = CrtVer2 Or RealVersion = PreVer Or RealVersion = PreVer2 Then
                    value = "UTF-8"
                    CurrentCode.Text = value
                End If
            End If
            KeyRegArc.Close()
        ElseIf KeyRegArc Is Nothing Then
            If RealVersion = CrtVer Or RealVersion = CrtVer2 Or RealVersion = PreVer Or RealVersion = PreVer2 Then
                value = "UTF-8"
                CurrentCode.Text = value
            End If
        End If
        ' NowCode always mirrors the label text, so "SJIS (Shift_JIS)" is stored rather than the
        ' raw registry value.
        NowCode = CurrentCode.Text
        Return NowCode
    End Function
    Function SearchCurrentCodePro(ByRef NowCode As String)
        ' Pro 1.0 keeps its settings under a versioned key. Every other Pro version shares the
        ' ArcGISPro key.
        If PRealVersion = "1.0" Then
            ProPath = "ArcGISPro1.0"
        Else
            ProPath = "ArcGISPro"
        End If
        Dim SubKeyPath As String = "Software\ESRI\" & ProPath & "\Common\CodePage"
        Dim GetValueName As String = "dbfDefault"
        Dim value As String = ""
        Dim KeyRegArc As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyPath)

        If KeyRegArc IsNot Nothing Then
            value = DirectCast(KeyRegArc.GetValue(GetValueName), String)
            If value = "SJIS" Or value = "Shift_JIS" Then
                CurrentCode.Text = "SJIS (Shift_JIS)"
            Else
                CurrentCode.Text = value
            End If
            ' VB string equality treats Nothing as "", so a missing dbfDefault value also ends up
            ' displayed as UTF-8.
            If value = "" Then
                value = "UTF-8"
                CurrentCode.Text = value
            End If
            KeyRegArc.Close()
        ElseIf KeyRegArc Is Nothing Then
            value = "UTF-8"
            CurrentCode.Text = value
        End If
        NowCode = CurrentCode.Text
        Return NowCode
    End Function
    Private Sub Cancel_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Either radio button changing (checked or unchecked) enables both OK and Apply.
    ''' </summary>
    Private Sub UTF_Button_CheckedChanged(sender As Object, e As EventArgs) Handles UTF_Button.CheckedChanged
        OK_button.Enabled = True
        Apply_button.Enabled = True
    End Sub

    Private Sub SJIS_Button_CheckedChanged(sender As Object, e As EventArgs) Handles SJIS_Button.CheckedChanged
        OK_button.Enabled = True
        Apply_button.Enabled = True
    End Sub
End Class
