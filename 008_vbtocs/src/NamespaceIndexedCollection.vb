' A case-insensitive map from a namespace name to a NamespaceLineCollection. The collection holds
' every NamespaceLine registered under that name, which NamespaceLine.Parse adds through the
' two-argument Add. Contains and Item upper-case the key before calling the base, so both agree
' with the upper-cased keys that Add stores. ResolveTerm turns a term's identifier into the name
' of the first line registered for it. Exceptions are passed to ModMain.HandleException and become
' False or Nothing.
Imports Microsoft.VisualBasic
Imports System

Public NotInheritable Class NamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub Add( _
    ByVal nameSpaceName As String)
        Try
            ' This goes through the overridden Contains, so "System" and "SYSTEM" count as one
            ' entry and a repeated Add leaves the existing collection in place.
            If Not Me.Contains(nameSpaceName) Then
                MyBase.Add(nameSpaceName.ToUpper(), New NamespaceLineCollection)
            End If

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    Public Sub Add( _
    ByVal nameSpaceName As String, _
    ByVal nameSpaceLine As NamespaceLine)
        Try
            If Not Me.Contains(nameSpaceName) Then
                MyBase.Add(nameSpaceName.ToUpper(), New NamespaceLineCollection)
            End If

            ' Lines are appended rather than replaced, so a namespace declared in several blocks
            ' collects one line per block, in registration order.
            DirectCast(Me.Item(nameSpaceName), NamespaceLineCollection).Add(nameSpaceLine)

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    Public Function ResolveTerm( _
    ByVal term As Term) As Boolean
        Try
            Dim nameSpaceLines As NamespaceLineCollection
            Dim firstLine As NamespaceLine
            Dim identifier As String

            identifier = term.Identifier.ToUpper()

            If Not Me.Contains(identifier) Then Return False

            nameSpaceLines = DirectCast(Me.Item(identifier), NamespaceLineCollection)

            ' A name added through the one-argument Add has an empty collection and does not
            ' resolve.
            If nameSpaceLines.Length = 0 Then Return False

            firstLine = DirectCast(nameSpaceLines.Item(0), NamespaceLine)


            ' If "Util" was registered twice, a term "util" gets the Name of the Util line that
            ' was added first.
            term.Definition = firstLine.Name

            Return True
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try

    End Function

    Public Overloads Overrides ReadOnly Property Contains( _
    ByVal key As String) As Boolean
        Get
            Try
                ' A Nothing key is answered here so that ToUpper is never called on it.
                If key Is Nothing Then Return False

                Return MyBase.Contains(key.ToUpper())
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    ' There must be an Item method corresponding to the Add method.
    Default Public Overloads Overrides ReadOnly Property Item( _
    ByVal key As String) As Object
        Get
            Try
                If key Is Nothing Then Return Nothing

                Return MyBase.Item(key.ToUpper())

            Catch ex As Exception
                ModMain.HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

End Class
