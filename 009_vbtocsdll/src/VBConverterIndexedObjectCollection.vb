' A string-keyed collection built on a Hashtable that is created on first use. Add skips Nothing
' items, and the overload that takes a collection copies every entry of another collection. The
' default property reports whether a key is present, and Item returns the stored object.
Imports System.Collections

Public Class VBConverterIndexedObjectCollection
    Inherits VBConverterObject

    Private m_Contents As Hashtable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Contents() As Hashtable
        Get
            ' Created lazily, so Contents never returns Nothing, even after it has been set to
            ' Nothing.
            If IsNothing(m_Contents) Then m_Contents = New Hashtable
            Return m_Contents
        End Get
        Set(ByVal Value As Hashtable)
            m_Contents = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return "Collection With " & ContentsCount & " Objects"
    End Function

    Public Sub Add(ByVal key As String, ByVal item As Object)
        ' Hashtable.Add throws ArgumentException when the key already exists.
        If Not IsNothing(item) Then Me.Contents.Add(key, item)
    End Sub


    Public Sub Add(ByVal collection As VBConverterIndexedObjectCollection)
        If Not IsNothing(collection) Then
            Dim s As String
            ' Keys returns a copy of the source keys, and a key already present here throws on
            ' Add.
            For Each s In collection.Keys
                Me.Add(s, collection.Item(s))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Because this is the default property, coll("x") returns a Boolean telling whether the key
    ''' exists, not the stored object; use Item to fetch the object.
    ''' </summary>
    Default Public Overridable ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            If Contents.Contains(key) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property Item(ByVal key As String) As Object
        Get
            ' Hashtable returns Nothing for a missing key.
            Return Contents.Item(key)
        End Get
    End Property

    Public ReadOnly Property Keys() As ArrayList
        Get
            Return New ArrayList(Contents.Keys)
        End Get
    End Property

    Public ReadOnly Property ContentsCount() As Integer
        Get
            Return Contents.Count
        End Get
    End Property

End Class
