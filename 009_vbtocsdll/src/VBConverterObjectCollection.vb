' Holds converter objects in a lazily created ArrayList for derived collection types. Items go in
' through Add, which skips Nothing and copies another collection's elements one by one. DeleteType
' filters items by exact runtime type. The CopyContents overloads copy index ranges into new
' lists, and the First to Tenth and Last properties return Nothing instead of throwing when the
' position is missing. ToTargetLanguage turns each element into target text and joins the results
' with ", ".
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Text

Public MustInherit Class VBConverterObjectCollection
    Inherits VBConverterObject

    Public Default ReadOnly Property Index(ByVal i As Integer) As Object
        Get
            ' Indexes straight into Contents, so an index outside 0 to Ubound throws rather than
            ' returning Nothing like the positional properties do.
            Return Contents.Item(i)
        End Get
    End Property

    Public Overrides Function IsVBConverterObjectCollection() As Boolean
        Return True
    End Function

#Region "Collection Management Methods"
    Public Sub DeleteType(ByVal t As Type)
        Dim de As System.Collections.IEnumerator
        Dim templist As New ArrayList
        Dim vo As Object
        de = Contents.GetEnumerator
        While de.MoveNext = True
            vo = de.Current
            ' The match is on the exact runtime type, so instances of classes derived from t are
            ' kept.
            If vo.GetType Is t = False Then
                templist.Add(vo)
            End If
        End While
        ' This swaps in a new list rather than editing the old one, so an ArrayList read from
        ' Contents earlier keeps the deleted items.
        Contents = templist
    End Sub

    Private m_contents As ArrayList

    Public Property Contents() As ArrayList
        Get
            ' A Nothing list, whether never set or set to Nothing through the setter, becomes a
            ' new empty list here, so readers never see Nothing.
            If m_contents Is Nothing Then
                m_contents = New ArrayList
            End If
            Return m_contents
        End Get
        Set(ByVal Value As ArrayList)
            m_contents = Value
        End Set
    End Property
    Public ReadOnly Property Length() As Integer
        Get
            Return ContentsCount
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return "Collection With " & CStr(ContentsCount) & " Objects"
    End Function
    Public Sub Add(ByVal item As Object)
        If item Is Nothing = False Then
            Contents.Add(item)
        End If
    End Sub
    Public Sub Add(ByVal collection As VBConverterObjectCollection)
        Dim token As VBConverterObject
        ' A Nothing collection adds nothing.
        If collection Is Nothing = False Then
            Dim de As System.Collections.IEnumerator
            de = collection.Contents.GetEnumerator
            While de.MoveNext = True
                ' Every element must be a VBConverterObject or the cast throws. Because token is
                ' typed VBConverterObject, the call binds to Add(Object), so a nested collection
                ' is added as one item and not expanded.
                token = CType(de.Current, VBConverterObject)
                Add(token)
            End While
        End If
    End Sub
    Public ReadOnly Property ContentsCount() As Integer
        Get
            Return Contents.Count
        End Get
    End Property
    Public Function CopyContents(ByVal startIndex As Integer, ByVal endIndex As Integer) As System.Collections.ArrayList
        Dim i As Integer
        Dim retval As New ArrayList
        ' endIndex is inclusive: with five items, (1, 3) copies items 1, 2 and 3. If endIndex is
        ' below startIndex the result is empty.
        For i = startIndex To endIndex
            retval.Add(Contents.Item(i))
        Next
        Return retval
    End Function
    Public Function CopyContents() As System.Collections.ArrayList
        Dim i As Integer
        Dim retval As New ArrayList
        For i = 0 To ContentsCount - 1
            retval.Add(Contents.Item(i))
        Next
        Return retval
    End Function
    Public Function CopyContents(ByVal startIndex As Integer) As ArrayList
        Dim i As Integer
        Dim retval As New ArrayList
        For i = startIndex To ContentsCount - 1
            retval.Add(Contents.Item(i))
        Next
        Return retval
    End Function

#End Region

#Region "Token Position Properties"
    Public ReadOnly Property Last() As VBConverterObject
        Get
            ' Ubound is ContentsCount - 1, so -1 means the list is empty.
            If Ubound = -1 Then
                Return Nothing
            Else
                Return CType(Contents.Item(Ubound), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property First() As VBConverterObject
        Get
            If ContentsCount = 0 Then
                Return Nothing
            Else
                Return CType(Contents.Item(0), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Second() As VBConverterObject
        Get
            If ContentsCount < 2 Then
                Return Nothing
            Else
                Return CType(Contents.Item(1), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Third() As VBConverterObject
        Get
            If ContentsCount < 3 Then
                Return Nothing
            Else
                Return CType(Contents.Item(2), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Fourth() As VBConverterObject
        Get
            If ContentsCount < 4 Then
                Return Nothing
            Else
                Return CType(Contents.Item(3), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Fifth() As VBConverterObject
        Get
            If ContentsCount < 5 Then
                Return Nothing
            Else
                Return CType(Contents.Item(4), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Sixth() As VBConverterObject
        Get
            If ContentsCount < 6 Then
                Return Nothing
            Else
                Return CType(Contents.Item(5), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Seventh() As VBConverterObject
        Get
            If ContentsCount < 7 Then
                Return Nothing
            Else
                Return CType(Contents.Item(6), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Eighth() As VBConverterObject
        Get
            If ContentsCount < 8 Then
                Return Nothing
            Else
                Return CType(Contents.Item(7), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Ninth() As VBConverterObject
        Get
            If ContentsCount < 9 Then
                Return Nothing
            Else
                Return CType(Contents.Item(8), VBConverterObject)
            End If
        End Get
    End Property
    Public ReadOnly Property Tenth() As VBConverterObject
        Get
            If ContentsCount < 10 Then
                Return Nothing
            Else
                Return CType(Contents.Item(9), VBConverterObject)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Is -1 for an empty collection; otherwise it is the index of the last item.
    ''' </summary>
    Public ReadOnly Property Ubound() As Integer
        Get
            Return ContentsCount - 1
        End Get
    End Property
#End Region

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As New StringBuilder
        Dim nextToken As VBConverterObject
        Dim i As Integer
        'Comma separation of parameters, like for functions/methods
        i = 0
        ' Each element is cast to VBConverterObject as the loop reads it, so a foreign object
        ' throws here.
        For Each nextToken In Contents
            i = i + 1
            ' The counter puts the separator only between items: a, b and c give "a, b, c", one
            ' item gives no comma, and an empty collection gives "".
            If i = 1 Then
                result.Append(nextToken.ToTargetLanguage)
            Else
                result.Append(", ")
                result.Append(nextToken.ToTargetLanguage)
            End If
        Next
        Return result.ToString
    End Function

    Public Sub TrimToSize()
        Contents.TrimToSize()
    End Sub

End Class
