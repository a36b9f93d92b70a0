' Stand-in for the CubicOrange directory object picker (CubicOrange.Windows.Forms.ActiveDirectory): a dialog that
' lists the groups of the default directory (System.DirectoryServices) and returns the chosen one.
Imports System.DirectoryServices

Namespace CubicOrange.Windows.Forms.ActiveDirectory

    <Flags>
    Public Enum ObjectTypes
        Groups = 1
    End Enum

    <Flags>
    Public Enum Locations
        EnterpriseDomain = 1
    End Enum

    ''' <summary>A picked directory object: its class (e.g. "group") and ADsPath (LDAP://server/DN).</summary>
    Public Class DirectoryObject
        Friend Sub New(schemaClassName As String, path As String, name As String)
            Me.SchemaClassName = schemaClassName
            Me.Path = path
            Me.Name = name
        End Sub

        Public ReadOnly Property SchemaClassName As String
        Public ReadOnly Property Path As String
        Friend ReadOnly Property Name As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Lists the groups found by a DirectorySearcher under the default directory entry (the default domain;
    ''' under Mono the default LDAP host, localhost:389); Groups is the only object type here.
    ''' </summary>
    Public Class DirectoryObjectPickerDialog
        Inherits Form

        Private ReadOnly _list As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .Sorted = True}
        Private ReadOnly _ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
        Private ReadOnly _cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        Public Sub New()
            Text = "Select Group"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(400, 450)
            Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30, .Padding = New Padding(3)}
            buttons.Controls.AddRange({_ok, _cancel})
            Controls.Add(_list)
            Controls.Add(buttons)
            AcceptButton = _ok
            CancelButton = _cancel
            AddHandler _list.DoubleClick, Sub() If _list.SelectedItem IsNot Nothing Then DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' AllowedObjectTypes, DefaultObjectTypes, AllowedLocations and DefaultLocations are only
        ''' stored in this stub. OnLoad always searches for groups under the default directory
        ''' entry, whereas the CubicOrange picker uses these settings to choose which object types
        ''' and locations it offers.
        ''' </summary>
        Public Property AllowedObjectTypes As ObjectTypes
        Public Property DefaultObjectTypes As ObjectTypes
        Public Property AllowedLocations As Locations
        Public Property DefaultLocations As Locations
        Public Property MultiSelect As Boolean

        Public ReadOnly Property SelectedObject As DirectoryObject
            Get
                Return TryCast(_list.SelectedItem, DirectoryObject)
            End Get
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            _list.SelectionMode = If(MultiSelect, SelectionMode.MultiExtended, SelectionMode.One)
            Try
                Using root As New DirectoryEntry(), searcher As New DirectorySearcher(root, "(objectClass=group)")
                    searcher.PropertiesToLoad.Add("cn")
                    For Each r As SearchResult In searcher.FindAll()
                        Dim name = If(r.Properties("cn").Count > 0, CStr(r.Properties("cn")(0)), r.Path)
                        Dim adsPath = If(r.Path.StartsWith("LDAP://", StringComparison.OrdinalIgnoreCase), "LDAP://" & r.Path.Substring(7), r.Path)
                        _list.Items.Add(New DirectoryObject("group", adsPath, name))
                    Next
                End Using
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If DialogResult = DialogResult.OK AndAlso SelectedObject Is Nothing Then e.Cancel = True
            MyBase.OnFormClosing(e)
        End Sub
    End Class

End Namespace
