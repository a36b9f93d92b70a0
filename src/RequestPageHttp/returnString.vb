' Defines a data-contract message that carries a required response type and three optional text
' values, serialized in a fixed order, and raises change notifications. Each setter compares the
' new value with the stored field and only on a difference stores it and calls the shared
' RaisePropertyChanged helper, so listeners get one notification per effective change. Unknown
' elements met during data contract deserialization are kept in ExtensionData so they can be
' written back out.
Namespace RequestTypes

<System.Diagnostics.DebuggerStepThroughAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="returnString", [Namespace]:="http://tempuri.org/"),
 System.SerializableAttribute()>
Public Class returnString
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps the extension bag out of binary serialization under
    ''' SerializableAttribute; the data contract serializer reaches it through the ExtensionData
    ''' property instead.
    ''' </summary>
    <System.NonSerializedAttribute()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    Private responseTypeField As rtype

    ''' <summary>
    ''' OptionalField lets binary deserialization accept payloads that lack this field, leaving it
    ''' Nothing; the same holds for the next two fields.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private responseStateField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private responseValueField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private returnValueField As String

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes data contract deserialization fail when this element is absent; having no
    ''' Order, it is written before the members ordered 1 to 3.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
    Public Property responseType() As rtype
        Get
            Return Me.responseTypeField
        End Get
        Set(value As rtype)
            ' Equals compares by value, so assigning the value already held raises no event.
            If Not Me.responseTypeField.Equals(value) Then
                Me.responseTypeField = value
                Me.RaisePropertyChanged("responseType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EmitDefaultValue False omits the element while the string is Nothing, so a null value and an
    ''' absent element read back alike.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public Property responseState() As String
        Get
            Return Me.responseStateField
        End Get
        Set(value As String)
            ' ReferenceEquals checks identity, not content: an equal string from another instance
            ' is still stored and raises PropertyChanged, while Nothing replacing Nothing does
            ' not.
            If Not Object.ReferenceEquals(Me.responseStateField, value) Then
                Me.responseStateField = value
                Me.RaisePropertyChanged("responseState")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public Property responseValue() As String
        Get
            Return Me.responseValueField
        End Get
        Set(value As String)
            If Not Object.ReferenceEquals(Me.responseValueField, value) Then
                Me.responseValueField = value
                Me.RaisePropertyChanged("responseValue")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
    Public Property returnValue() As String
        Get
            Return Me.returnValueField
        End Get
        Set(value As String)
            If Not Object.ReferenceEquals(Me.returnValueField, value) Then
                Me.returnValueField = value
                Me.RaisePropertyChanged("returnValue")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters call this without checking
    ''' for subscribers.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
