''' <summary>
''' Base panel for item views; every hook does nothing by default, so a subclass overrides only
''' those it needs.
''' </summary>
Public Class ItemView

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

#Region "Events"

    Public Event ItemSave As EventHandler

#End Region

#Region "Properties"

    Public Overridable ReadOnly Property AsyncLoad As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Sub LoadData(notifier As IProcessNotifier)
    End Sub

    Public Overridable Sub SaveData(notifier As IProcessNotifier)
    End Sub

    ''' <summary>
    ''' A new empty list means no errors, and callers may change it freely.
    ''' </summary>
    Public Overridable Function GetErrors() As Generic.List(Of String)
        Return New Generic.List(Of String)
    End Function

    Public Overridable Sub FillView()
    End Sub

    ''' <summary>
    ''' Returns Nothing and ignores assignments until overridden.
    ''' </summary>
    Public Overridable Property Item As Object
        Get
            Return Nothing
        End Get
        Set(value As Object)
        End Set
    End Property

    Public Property ItemImage As Drawing.Image

    Public Overridable ReadOnly Property Ribbon As Janus.Windows.Ribbon.Ribbon
        Get
            Return Nothing
        End Get
    End Property

    Public Property ParentContainer As MainForm

    ''' <summary>
    ''' Disabling the control also disables all its child controls.
    ''' </summary>
    Public Overridable Sub Freeze()
        Me.Enabled = False
    End Sub

    Public Overridable Sub Unfreeze()
        Me.Enabled = True
    End Sub

#End Region

#Region "Functions"



    ''' <summary>
    ''' Raises ItemSave with this view as sender; with no handlers nothing happens.
    ''' </summary>
    Protected Sub OnSaveItem()
        RaiseEvent ItemSave(Me, EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Beim Schließen des Formulars gerade fest eingestellte Parameter in den Settings speichern zB Anordnung der Spalten
    ''' </summary>
    Public Overridable Sub SaveLayout()

    End Sub

    ''' <summary>
    ''' Beim Erzeugen des Formulars zuletzt gespeicherte Parameter neu einstellen
    ''' </summary>
    Public Overridable Sub LoadLayout()
    End Sub

#End Region

End Class
