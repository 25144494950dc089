Imports System.Collections
Imports System.Collections.Specialized
Public Class clsGARRERIAHashList
    Inherits NameObjectCollectionBase

    ' Add a key-and-value pair.
    ' replace is identical.
    Public Sub add(ByVal key As String, ByVal value As Object)
        Me.BaseSet(key, value)
    End Sub
    Public Sub replace(ByVal key As String, ByVal value As Object)
        Me.BaseSet(key, value)
    End Sub

    ' Get the collection of values.
    Public Function values() As ICollection
        Return Me.BaseGetAllValues()
    End Function

    ' Test if a key exists.
    Default Public ReadOnly Property containsKey(ByVal key As String) As Boolean
        Get
            Dim result As Object = Me.BaseGet(key)
            If result Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ' Get a value with a specific key.
    Public ReadOnly Property item(ByVal key As String) As Object
        Get
            Return Me.BaseGet(key)
        End Get
    End Property

    ' Clear the collection.
    Public Sub Clear()
        Me.BaseClear()
    End Sub
End Class
