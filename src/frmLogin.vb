Option Explicit On
Option Strict Off
Imports NLog
Imports System.Xml

''' <summary>
''' Login dialog that reports its outcome by setting the shared variables blnAuthenticated,
''' bUsrAdmin and strLoggedInUser before it closes, not through a return value.
''' </summary>
Public Class frmLogin
    Inherits System.Windows.Forms.Form
    Private Log As Logger = LogManager.GetCurrentClassLogger
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' The label shows the product version and the domain that logins are checked against:
        ' OtherLoginDomain when it is set, otherwise GetDomainName(). cmdOK_Click makes the same
        ' choice.
        If OtherLoginDomain = String.Empty Then
            lbVersion.Text = Application.ProductVersion & " | " & GetDomainName()
        Else
            lbVersion.Text = Application.ProductVersion & " | " & OtherLoginDomain
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The third argument makes the comparison ignore case, so "admin" or "ADMIN" also takes
        ' the local admin branch. The name is not trimmed here, so " Admin" goes to domain
        ' authentication instead.
        If String.Compare(txtUserName.Text, "Admin", True) = 0 Then
            Try
                ' An empty stored admin password is replaced with a built-in default and written
                ' back to the settings before the comparison, so there is always a value to
                ' compare against.
                If String.IsNullOrEmpty(gSettings.hk.AdminPass) Then
                    gSettings.hk.AdminPass = "admin" 'Adminpaßwort
                End If
                ' The password is compared exactly, with case and spaces kept.
                If txtPassword.Text = gSettings.hk.AdminPass Then
                    bUsrAdmin = True
                    blnAuthenticated = True
                    strLoggedInUser = txtUserName.Text.Trim
                    ' Success sets only the shared flags and closes the form. DialogResult is not
                    ' set on this path.
                    Me.Close()
                Else
                    bUsrAdmin = False
                    blnAuthenticated = False
                    ' DialogResult None keeps the dialog open after a wrong admin password.
                    ' SelectAll lets the next keystrokes replace the password.
                    Me.DialogResult = DialogResult.None
                    Log.Debug("MBox 104")
                    System.Windows.Forms.MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UsernameOrPassWrong), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Loginfailedheader), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.txtPassword.SelectAll()
                End If

            Catch ex As Exception
                ' Any exception is shown in full, and the flags keep whatever values they had
                ' before.
                MsgBox(ex.ToString)
            End Try
        Else

            If OtherLoginDomain = String.Empty Then
                Log.Debug("auth 1a")
                ' The user name is trimmed but the password is passed exactly as typed.
                blnAuthenticated = AuthenticateUser(GetDomainName, txtUserName.Text.Trim, txtPassword.Text)
            Else
                Log.Debug("auth 1b")
                blnAuthenticated = AuthenticateUser(OtherLoginDomain, txtUserName.Text.Trim, txtPassword.Text)
            End If

            ' A domain login never grants admin rights, even when it succeeds.
            bUsrAdmin = False

            Cursor.Current = System.Windows.Forms.Cursors.Default
            If blnAuthenticated = True Then
                strLoggedInUser = txtUserName.Text.Trim
                ' This label mirrors the result as text. SetLanguage starts it at "False".
                lblAuthenticated.Text = "True"
                Me.Close()
            Else
                Log.Debug("MBox 106")
                System.Windows.Forms.MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UsernameOrPassWrong), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Loginfailedheader), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Unlike the admin branch, a failed domain login sets Cancel. On a modally shown
                ' form this ends the dialog after the message.
                Me.DialogResult = DialogResult.Cancel
                Me.txtPassword.SelectAll()
            End If

        End If

    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Only blnAuthenticated is cleared. bUsrAdmin and strLoggedInUser keep their previous
        ' values.
        blnAuthenticated = False

        Me.Close()


    End Sub

    ''' <summary>
    ''' Prefills the Windows account name. No return value is assigned, so the function returns
    ''' False.
    ''' </summary>
    Public Function Init() As Boolean

        Me.txtUserName.Text = System.Environment.UserName

    End Function

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        'set the language
        SetLanguage()

        ' When HideUserDialogLogin is set, every control inside Panel1 is disabled.
        Panel1.Enabled = Not HideUserDialogLogin
    End Sub

    Private Sub SetLanguage()

        ' The English texts are set first as defaults. Other languages overwrite some of them, and
        ' cmdOK keeps "OK" in every language.
        Me.Text = "Login --- Out of Office Manager"
        cmdCancel.Text = "Cancel"
        cmdOK.Text = "OK"
        Label1.Text = "User"
        Label2.Text = "Password"
        lblAuthenticated.Text = "False"
        bnUserdialogOnly.Text = "Userdialog only..."
        cbEverInUserdialog.Text = "Always start in Userdialog"

        ' The language is chosen by the lowercased prefix of INI_StartUpLanguage. "en" keeps
        ' English, "de" uses the built-in German, and any other value is loaded from an XML file
        ' only if CheckLngFiles accepts it; otherwise English remains.
        If Not mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en") Then
            If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
                Me.Text = "Anmelden --- Out of Office Manager"
                cmdCancel.Text = "Abbrechen"

                Label1.Text = "Benutzer"
                Label2.Text = "Passwort"

                bnUserdialogOnly.Text = "Nur Benutzerdialog..."
                cbEverInUserdialog.Text = "Immer im Benutzerdialog starten"
            Else
                If CheckLngFiles(DBPath, Me.Name, mySettingsOof.INI_StartUpLanguage) Then
                    ' For example, language "FR" on this form gives DBPath & "fr-frmlogin.xml".
                    ' DBPath is joined directly, so it must end with a separator.
                    Dim filename As String = DBPath & mySettingsOof.INI_StartUpLanguage.ToLower & "-" & Me.Name.ToLower & ".xml"
                    Dim myValues As SortedList(Of String, String) = New SortedList(Of String, String)()
                    Dim xreader As New XmlTextReader(filename)
                    ' Setting the resolver to Nothing stops the reader from fetching external DTDs
                    ' or entities.
                    xreader.XmlResolver = Nothing

                    Dim key As String = String.Empty
                    Dim value As String = String.Empty

                    Dim xread As XmlReader = xreader

                    'Im Dokument vorwärtsgehen
                    Try
                    Do While xread.Read()

                        'Switch, nach Typ des Knotens
                        Select Case xread.NodeType

                            Case XmlNodeType.Element
                                Console.WriteLine("Es folgt ein Element vom Typ " + xread.Name)
                                ' The file is read as flat pairs: each element name becomes the
                                ' current key, and the next text node is stored under it. A
                                ' repeated element name makes Add throw. Finally still closes the
                                ' file, but the exception leaves SetLanguage.
                                key = xread.Name
                                Exit Select
                            Case XmlNodeType.Text
                                Console.WriteLine("Es folgt ein Text: " + xread.Value)
                                value = xread.Value
                                myValues.Add(key, value)
                                Exit Select
                            Case XmlNodeType.Comment
                                Console.WriteLine("Es folgt ein Kommentar: " + xread.Value)
                                Exit Select
                            Case Else
                                Exit Select
                        End Select
                    Loop
                    Finally
                        ' die Datei nach dem lesen schließen
                        xread.Close()
                    End Try
                    xread = Nothing

                    Me.Text = GetLngValue(myValues, "Me")
                    cmdCancel.Text = GetLngValue(myValues, "cmdCancel")

                    Label1.Text = GetLngValue(myValues, "Label1")
                    Label2.Text = GetLngValue(myValues, "Label2")

                    bnUserdialogOnly.Text = GetLngValue(myValues, "bnUserdialogOnly")
                    cbEverInUserdialog.Text = GetLngValue(myValues, "cbEverInUserdialog")
                End If

            End If
        End If

    End Sub

    Private Sub bnUserdialogOnly_Click(sender As Object, e As EventArgs) Handles bnUserdialogOnly.Click
        ' Hands over to the user dialog and closes the login without touching the authentication
        ' flags.
        JustShowUserdialog()
        Me.Close()

    End Sub

    Private Sub cbEverInUserdialog_Click(sender As Object, e As EventArgs) Handles cbEverInUserdialog.Click
        ' Click fires after Checked has toggled, so the new state is saved as "True" or "False" in
        ' the VB application settings, under the assembly name, section "Optionen".
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartInUserdialog", cbEverInUserdialog.Checked.ToString)

    End Sub
End Class
