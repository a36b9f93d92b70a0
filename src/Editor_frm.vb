' Hosts an HTML rich-text editor control in a dialog. A caller sets PathForEditor and HTMLText,
' then calls Init to configure the control and its toolbar path. The control's Ready event then
' enables it and loads HTMLText, while InitText can instead push text directly and reset the
' change flag. Key presses and pastes set ChangesDone, toolbar custom actions route through
' Editor_CustomAction, and InsertImage embeds a local picture as an img tag with its pixel size.
' OK and Cancel can hand the main window's panels back from the editor to the content view.
Imports Pintexx.Components.Desktop.pinEdit

Public Class Editor_frm

    Private _PathForEditor As String
    Private _HTMLText As String
    Private _ReturnValuetoForm As Boolean

    ''' <summary>
    ''' Becomes True on any key press not made with Control alone and on every paste; only InitText
    ''' sets it back to False.
    ''' </summary>
    Public ChangesDone As Boolean = False
    ''' <summary>
    ''' Stores the same text in Tag and Text, then clears ChangesDone so the loaded text does not
    ''' count as an edit.
    ''' </summary>
    Public Sub InitText(ByVal myText As String)

        Try
            Me.Editor.Tag = myText
            Me.Editor.Text = myText
            ChangesDone = False
        Catch ex As Exception
            ' The exception's full text is searched in lower case, so a FileLoadException anywhere
            ' in it, inner exceptions included, selects the component-install path.
            If ex.ToString.ToLower.IndexOf("system.io.fileloadexception") > -1 Then
                ' No separator is added here, so PathForOpen must already end with a backslash for
                ' this path to point into that folder.
                Dim tempPath As String = modSome.PathForOpen & "vs90_piaredist.exe"
                If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA1) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA2), _
                                   clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAHeader), _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    If System.IO.File.Exists(tempPath) Then
                        ' Shell starts the installer with focus and does not wait for it, then the
                        ' method exits at once.
                        Shell(tempPath, AppWinStyle.NormalFocus, False)
                        Exit Sub
                    Else
                        MessageBox.Show(String.Format(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.File0NotFound), tempPath) & Environment.NewLine & _
                                        clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactSupport) & Environment.NewLine & _
                                        clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & _
                                        clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAFile), _
                                        clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    ' Declining the install shows the install hint with the installer path
                    ' instead.
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & _
                                    "'" & tempPath & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirCIManager), _
                                    clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Any other exception is shown as its full text, stack trace included.
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    Public Property PathForEditor() As String
        Get
            Return _PathForEditor
        End Get
        Set(ByVal value As String)
            _PathForEditor = value
        End Set
    End Property
    Public Property HTMLText() As String
        Get
            Return _HTMLText
        End Get
        Set(ByVal value As String)
            _HTMLText = value
        End Set
    End Property
    Public Property ReturnValueToForm() As Boolean
        Get
            Return _ReturnValuetoForm
        End Get
        Set(ByVal value As Boolean)
            _ReturnValuetoForm = value
        End Set
    End Property

    ''' <summary>
    ''' Key is lower-cased first, so action names match regardless of case; unknown keys do nothing.
    ''' </summary>
    Private Sub Editor_CustomAction(ByVal sender As Object, ByVal [Key] As String) Handles Editor.CustomAction
        Select Case LCase([Key])
            Case "otherfont"
                Dim msg As String = ""
                msg &= "Hintergrund: Wir verwenden für die Formatierung sog. Font Tags. Die Schriftgröße wird auf den Standard 1-6 formatiert. Die 1 hat Schriftgröße 8, 2 hat 10, 3 hat 12 usw. das entspricht dem HTML Standard." & Environment.NewLine
                msg &= "Damit erzeugen wir kompatible Signaturen für Outlook und OWA, weil wir eben festgestellt haben, dass die mit dem Style-Tag erzeugten Signaturen für OWA oft nicht funktionieren." & Environment.NewLine & Environment.NewLine
                msg &= "Sie können die Schriftgröße 11 (oder eine beiliebige Zwischengröße) einstellen, indem Sie den Text markieren und über rechte Maustaste... Zeichen... gehen." & Environment.NewLine & Environment.NewLine
                msg &= "Hier können Sie nun jede Schriftgröße explizit einstellen." & Environment.NewLine & Environment.NewLine
                msg &= "Verwenden Sie möglichst den 'Standard'. Überlegen Sie sich, falls Sie abweichende Tags verwenden, dass es außerhalb Ihres Unternehmens verschiedene Betriebssysteme und E-Mail Clients gibt. Abweichende Tags werden ggf. " & Environment.NewLine
                msg &= "wieder 'umgerechnet', und führen zusätzlich zu einem unerwünschten Erscheinungsbild in Ihren E-Mails."

                ' German text is the default and is replaced only when the language starts with
                ' "en", so a language such as "fr" still gets the German text.
                If Not gSettings.UserLanguage.ToLower.StartsWith("de") Then
                    If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                        msg = String.Empty
                        msg &= "Background: We use Font tags for formatting size will to the standard 1-6 The 1 has font size 8, 2 has 10, 3 has 12, etc. corresponding to the HTML standard...." & Environment.NewLine
                        msg &= "We produce compatible signatures for Outlook and OWA, because we have found that the generated with the style tag signatures for OWA often do not correct work." & Environment.NewLine & Environment.NewLine
                        msg &= "You can adjust the font size 11 (or intermediate size) Adjust by highlighting the text and right click ... characters... ." & Environment.NewLine & Environment.NewLine
                        msg &= "You can now explicitly set any font size." & Environment.NewLine & Environment.NewLine
                        msg &= "If possible, use the 'Default'. Think about if you use different tags that there are different operating systems and email clients outside your organization. Differing tags are possibly" & Environment.NewLine
                        msg &= "again 'converted', in addition to creating an undesirable appearance in your e-mails."
                    End If
                End If
                MessageBox.Show(msg, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case "insertlocalpicture"
                InsertImage()
            Case "edit"
                SwapVisibleTo(True)
            Case "html"
                SwapVisibleTo(False)
            Case "preview"
                SwapVisibleTo(False)
                Return
        End Select
    End Sub
    ''' <summary>
    ''' Lets the user pick a jpg, gif or png, remembers its folder, reads its pixel size and inserts
    ''' an img tag with an absolute file URL through EditInsertHtml.
    ''' </summary>
    Public Sub InsertImage()

        Dim oFD As New OpenFileDialog
        Dim initialPath As String = modSome.PathForOpen
        ' The last used folder is read from the VB application settings store under ImagePathOoF;
        ' an empty result, as on first use, falls back to PathForOpen.
        Dim mySetting As String = GetSetting(Application.ProductName, Application.ProductName, "ImagePathOoF", "")
        If mySetting = String.Empty Then
            mySetting = modSome.PathForOpen
        End If
        initialPath = mySetting
        With oFD
            .InitialDirectory = initialPath
            .Filter = "Grafiken (*.jpg, *.gif, *.png)|*.jpg;*.gif;*.png"
            .Multiselect = False
            .FilterIndex = 1
            ' RestoreDirectory puts the process's current directory back after the dialog closes,
            ' so browsing does not change it.
            .RestoreDirectory = True

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim filename As String = .FileName
                ' Keeps everything through the last backslash, so C:\Pics\logo.png stores C:\Pics\
                ' as the next start folder.
                Dim myPath As String = .FileName.Substring(0, .FileName.LastIndexOf("\") + 1)
                Try
                    ' A failure to save the folder is ignored so it never blocks the insertion.
                    SaveSetting(Application.ProductName, Application.ProductName, "ImagePathOoF", myPath)
                Catch ex As Exception
                End Try
                Try
                    ' Image.FromFile keeps the file locked until disposal, so only the size is
                    ' read and the image is disposed before the tag is built.
                    Dim oImg As System.Drawing.Image = System.Drawing.Image.FromFile(filename)
                    Dim imgWidth As Integer
                    Dim imgHeight As Integer
                    imgHeight = oImg.Height
                    imgWidth = oImg.Width
                    oImg.Dispose()

                    filename = filename.Replace(" ", "%20").Replace("&", "&amp;")
                    filename = "file:///" & filename.Replace("\", "/")

                    ' Width and height are the image's native pixel size, so the picture goes in
                    ' unscaled; the trailing br starts a new line after it.
                    Dim imgCode As String = "<img border=""" & 0 & """ src=""" & filename & """ width=""" _
                    & imgWidth & """ height=""" _
                    & imgHeight & """ /><br />"

                    Me.Editor.EditInsertHtml(imgCode)
                Catch ex As Exception
                    ' Errors from loading the image or inserting the HTML show the full exception
                    ' text.
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End With
        oFD = Nothing

    End Sub
    Private Sub SwapVisibleTo(ByVal bVal As Boolean)

    End Sub
    ''' <summary>
    ''' Modifiers must be exactly Control to skip this, so plain typing and Ctrl+Shift combinations
    ''' both count as changes.
    ''' </summary>
    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Editor.KeyDown
        If e.Modifiers <> Keys.Control Then
            ChangesDone = True
        End If
        ' Ctrl+V is intercepted so only plain clipboard text is inserted, escaped as HTML.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            If Not CopyMessageAlreadyShown Then
                ' The flag is set before the notice is shown, so later pastes skip it while the
                ' flag stays True.
                CopyMessageAlreadyShown = True
                Dim tempMsg As String = "Um Darstellungsprobleme zu vermeiden, wird die Formatierung von Texten beim Einfügen automatisch entfernt. Diese treten inbesondere beim Einfügen von Texten aus Word oder Outlook auf. Bitte formatieren Sie den Text im CI-Manager."
                ' Same rule as the font help: English only for languages starting with "en",
                ' German otherwise.
                If Not gSettings.UserLanguage.ToLower.StartsWith("de") Then
                    If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                        tempMsg = String.Empty
                        tempMsg = "To prevent your signature's formatting from getting messed up, especially when you cut and paste text from Word or Outlook, formatting is being removed. Please use CI-Manager for formatting."
                    End If
                End If
                MessageBox.Show(tempMsg, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Marking the key handled keeps the control's own paste from also running.
            e.Handled = True
            Dim s As String = System.Windows.Forms.Clipboard.GetText
            ' Ampersand is escaped first so the entities added for < and > are not escaped twice;
            ' a<b & c becomes a&lt;b &amp; c.
            s = s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
            ' Only Environment.NewLine sequences become <br>, so line1 CRLF line2 gives
            ' line1<br>line2.
            s = s.Replace(Environment.NewLine, "<br>")
            Me.Editor.EditInsertHtml(s)
            ChangesDone = True
        End If
    End Sub

    Private Sub Editor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor.Load

    End Sub

    ''' <summary>
    ''' Loads HTMLText only when the control raises Ready, so HTMLText has to be set before then; a
    ''' later InitText replaces what is loaded here.
    ''' </summary>
    Private Sub Editor_Ready(ByVal sender As Object) Handles Editor.Ready
        Me.Editor.Enabled = True
        Me.Editor.Text = HTMLText
    End Sub

    ''' <summary>
    ''' Captions are English only when the startup language starts with "en", while Init tests for
    ''' "de", so "fr" gives an English editor with German buttons.
    ''' </summary>
    Private Sub SetLanguage()
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            btCancel.Text = "Cancel"
            btOk.Text = "Ok"
        Else
            btCancel.Text = "Abbrechen"
            btOk.Text = "Ok"
        End If
    End Sub
    ''' <summary>
    ''' PathForEditor must be set first, since the editor directory and the toolbar XML path are
    ''' built from it.
    ''' </summary>
    Public Sub Init()
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
            Editor.Language = "DE"
        Else
            Editor.Language = "EN"
        End If
        SetLanguage()
        Editor.Design = pinEditWinFormControl.enStyle.Office2010
        Editor.Ruler = False
        Editor.Menu = False
        Editor.SideBar = False
        Editor.DebugMode = True
        ' Font-tag formatting is on and style-only formatting off, matching the font-size help
        ' shown for the otherfont action.
        Editor.UseFontTagFormatting = True
        Editor.UseOnlyStyleFormatting = False
        Editor.ModeToolbar = pinEditWinFormControl.enToolbarConfiguration.Default
        Editor.AttributeArea = False
        Editor.TextMode = pinEditWinFormControl.enTextMode.RichText
        Editor.UserMode = pinEditWinFormControl.enUserMode.html
        Editor.ReturnMode = pinEditWinFormControl.enReturnMode.ReturnText
        Editor.EditorDirectory = PathForEditor
        ' The trailing backslash keeps the toolbar path valid. For example, C:\App gives
        ' C:\App\editor\bralaria-toolbar-html.xml.
        If Not Editor.EditorDirectory.EndsWith("\") Then
            Editor.EditorDirectory &= "\"
        End If
        Editor.ToolbarXMLPath = Editor.EditorDirectory & "editor\bralaria-toolbar-html.xml"
    End Sub
    ''' <summary>
    ''' Calls Initialize then Refresh on the control; Init itself only sets properties and never
    ''' calls Initialize.
    ''' </summary>
    Public Sub InitEditorAgain()
        Editor.Initialize()
        Editor.Refresh()
    End Sub

    ''' <summary>
    ''' When ReturnValueToForm is True, the main window reopens its content view panel and closes
    ''' the editor panel before this dialog returns OK.
    ''' </summary>
    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        If ReturnValueToForm = True Then
            Dim myMain As MainForm = EntryPoint._context.MainForm
            myMain.uipContentView.Closed = False
            myMain.uipEditor.Closed = True
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the panel hand-back happens here; this handler neither sets DialogResult nor closes the
    ''' form.
    ''' </summary>
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        If ReturnValueToForm = True Then
            Dim myMain As MainForm = EntryPoint._context.MainForm
            myMain.uipContentView.Closed = False
            myMain.uipEditor.Closed = True
        End If
    End Sub

End Class
