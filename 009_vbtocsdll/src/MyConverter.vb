''' <summary>
''' Rewrites a Visual Basic My expression, given as a collection of terms, into equivalent target
''' code. Convert dispatches on term 1 and, for Computer, on terms 2 and 3. It replaces the
''' recognised prefix with a new Microsoft.VisualBasic object or a System.IO member, and appends the
''' remaining terms through ConcatenateTerms from the first index not consumed. Unrecognised input,
''' and any exception, yields all the terms concatenated unchanged.
''' </summary>
Public Class MyConverter
    Inherits VBConverterObject

    Public Shared Function Convert(ByVal tc As TermCollection) As String
        Try
            ' A single term has nothing to map and is returned as written.
            If tc.ContentsCount = 1 Then
                Convert = tc.Term(0).Text
                Exit Function
            End If

            Select Case tc.Term(1).Text.ToUpper
                Case "APPLICATION"
                    ' The Application object depends on the project's output type: WinExe projects
                    ' get a WindowsFormsApplicationBase, and all others get a
                    ' ConsoleApplicationBase, followed by the terms from index 2.
                    If tc.FirstTerm.Token.Project.OutputType = "WinExe" Then
                        Convert = "(new Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase())" & tc.ConcatenateTerms(2)
                    Else
                        Convert = "(new Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase())" & tc.ConcatenateTerms(2)
                    End If
                Case "COMPUTER"
                    Select Case tc.Term(2).Text.ToUpper
                        Case "AUDIO"
                            Convert = "(new Microsoft.VisualBasic.Devices.Audio())" & tc.ConcatenateTerms(3)

                        Case "FILESYSTEM"
                            ' Known FileSystem members map straight onto System.IO names; for
                            ' example FileExists becomes System.IO.File.Exists. Terms after index
                            ' 3 are not appended on these branches.
                            Select Case tc.Term(3).Text.ToUpper
                                Case "COMBINEPATH" : Convert = "System.IO.Path.Combine"
                                Case "COPYFILE" : Convert = "System.IO.File.Copy"
                                Case "CREATEDIRECTORY" : Convert = "System.IO.Directory.CreateDirectory"
                                ' CurrentDirectory and Drives are read as properties but map to
                                ' methods, so their "()" is included here.
                                Case "CURRENTDIRECTORY" : Convert = "System.IO.Directory.GetCurrentDirectory()"
                                Case "DELETEDIRECTORY" : Convert = "System.IO.Directory.Delete"
                                Case "DELETEFILE" : Convert = "System.IO.File.Delete"
                                Case "DIRECTORYEXISTS" : Convert = "System.IO.Directory.Exists"
                                Case "DRIVES" : Convert = "System.IO.DriveInfo.GetDrives()"
                                Case "FILEEXISTS" : Convert = "System.IO.File.Exists"
                                Case "GETDIRECTORIES" : Convert = "System.IO.Directory.GetDirectories"
                                Case "GETFILES" : Convert = "System.IO.Directory.GetFiles"
                                Case "MOVEDIRECTORY" : Convert = "System.IO.Directory.Move"
                                Case "MOVEFILE" : Convert = "System.IO.File.Move"
                                Case "READALLBYTES" : Convert = "System.IO.File.ReadAllBytes"
                                Case "READALLTEXT" : Convert = "System.IO.File.ReadAllText"
                                Case "WRITEALLBYTES" : Convert = "System.IO.File.WriteAllBytes"
                                Case "WRITEALLTEXT" : Convert = "System.IO.File.WriteAllText"
                                Case Else
                                    ' Other FileSystem members keep the Visual Basic FileSystem
                                    ' object and append the terms from index 3.
                                    Convert = "(new Microsoft.VisualBasic.Devices.Computer().FileSystem)" & tc.ConcatenateTerms(3)
                            End Select
                        Case Else
                            Convert = "(new Microsoft.VisualBasic.Devices.Computer())" & tc.ConcatenateTerms(2)
                    End Select
                Case "FORMS"
                    ' The My.Forms prefix is dropped, leaving the form reference from term 2
                    ' onward.
                    Convert = tc.ConcatenateTerms(2)
                Case "RESOURCES"
                    Convert = "My.Resources.Resources" & tc.ConcatenateTerms(2)
                Case "SETTINGS"
                    Convert = "Settings.Default" & tc.ConcatenateTerms(2)
                Case "USER"
                    Convert = "(new Microsoft.VisualBasic.ApplicationServices.User())" & tc.ConcatenateTerms(2)
                Case "WEBSERVICES"
                    ' Term 2's definition is cast to a class name token to build "(new
                    ' FullName())". A definition of another kind throws, which lands in the
                    ' handler below; a missing definition returns the expression unchanged.
                    Dim definition As IIdentifierDefinition = tc.Term(2).Definition
                    If definition IsNot Nothing Then
                        Dim classtoken As ClassNameToken = CType(definition, ClassNameToken)
                        Dim fullyqualifiedname As String = classtoken.LogicalLine.FullyQualifiedName
                        Return "(new " & fullyqualifiedname & "())" & tc.ConcatenateTerms(3)
                    End If
                    Convert = tc.ConcatenateTerms(0)
                Case Else
                    Convert = tc.ConcatenateTerms(0)
            End Select


        Catch ex As Exception
            ' Any exception is reported through HandleException, and the original terms are
            ' returned.
            ModMain.HandleException(ex)
            Convert = tc.ConcatenateTerms(0)
        End Try
    End Function

    ''' <summary>
    ''' Compares case-insensitively against the project's class lines and returns the first match's
    ''' fully qualified name, or the plain text when nothing matches.
    ''' </summary>
    Private Shared Function FullyQualifiedFormName(ByVal formName As Term) As String
        For Each cl As ClassLine In formName.Project.ClassLines.Contents
            If String.Compare(cl.Name.Value, formName.Text, True) = 0 Then
                Return cl.Name.FullyQualifiedName
            End If
        Next
        Return formName.Text
    End Function
End Class
