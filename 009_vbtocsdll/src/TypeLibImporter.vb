Imports System.Runtime.InteropServices
Public NotInheritable Class TypeLibImporter
    Private typeLibFileName As String
    Private tlb As UCOMITypeLib = Nothing
    ''' <summary>
    ''' Registration choices for LoadTypeLibEx; only REGKIND_NONE is used here, so the type library
    ''' is loaded without being registered.
    ''' </summary>
    Public Enum REGKIND As Integer
        REGKIND_DEFAULT = 0
        REGKIND_REGISTER = 1
        REGKIND_NONE = 2
    End Enum
    ''' <summary>
    ''' Platform-invoke declaration whose empty body is bound to the oleaut32 export; as a Sub it
    ''' discards the HRESULT, so callers test TypeLib for Nothing instead.
    ''' </summary>
    <DllImport("oleaut32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
Public Shared Sub LoadTypeLibEx(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef strTypeLibName As String, ByVal regKind As REGKIND, ByRef TypeLib As UCOMITypeLib)
    End Sub
    Public Sub New(ByVal typLibfileName As String)
        typeLibFileName = typLibfileName

    End Sub
    Public Sub ConvertToAssembly(ByVal asmName As String, ByVal dirName As String)

        ' If loading fails, tlb stays Nothing and the method returns without converting or
        ' reporting anything.
        LoadTypeLibEx(typeLibFileName, REGKIND.REGKIND_NONE, tlb)
        If Not tlb Is Nothing Then
            Dim tlc As New TypeLibConverter()
            ' The two names are concatenated directly, so dirName needs its trailing separator:
            ' "out\" + "Lib.dll" gives "out\Lib.dll".
            Dim fullPath As String = dirName + asmName
            Dim am As Reflection.Emit.AssemblyBuilder = tlc.ConvertTypeLibToAssembly(tlb, fullPath, 0, New InnerSink(), Nothing, Nothing, False)
            am.Save(asmName)
        End If

    End Sub
    Private Class InnerSink
        Implements ITypeLibImporterNotifySink

#Region "ITypeLibImporterNotifySink Members"

        ''' <summary>
        ''' Returning Nothing means this sink supplies no assembly for type libraries that the
        ''' converted one references.
        ''' </summary>
        Public Overridable Function ResolveRef(ByVal typeLib As Object) As System.Reflection.Assembly Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ResolveRef
            Return Nothing
        End Function

        Public Overridable Sub ReportEvent(ByVal eventKind As System.Runtime.InteropServices.ImporterEventKind, ByVal eventCode As Integer, ByVal eventMsg As String) Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ReportEvent

        End Sub


#End Region
    End Class
End Class
