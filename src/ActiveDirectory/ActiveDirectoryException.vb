' An Exception subclass with no members of its own; its two constructors pass a message, and
' optionally a causing exception, to the base class.
Imports System

Namespace ActiveDirectory
    Public Class ActiveDirectoryException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class
End Namespace
