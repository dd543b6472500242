' Gives a test a fresh database made from the schema script 009_vbtocsdll/src/vbtocs2.sql (as the
' build makes out/vbtocs2.mdb), opened through JetOleDb as ModDatabase.Con. ModDatabase.Con is
' shared, so the classes that use it go into the xunit collection "Database" and never run at once.
Imports System.Diagnostics
Imports System.IO

Public Class DatabaseFixture
	Implements IDisposable

	Public ReadOnly FileName As String = Path.Combine(Path.GetTempPath(), "vbtocs-test-" & Guid.NewGuid().ToString("N") & ".mdb")
	Public ReadOnly Connection As JetOleDb.OleDbConnection

	Public Sub New()
		MakeDatabase(FileName)
		Connection = New JetOleDb.OleDbConnection("Data Source=""" & FileName & """;Provider=""Microsoft.Jet.OLEDB.4.0"";User ID=Admin")
		vbtocsdll.ModDatabase.Con = Connection
		Connection.Open()
	End Sub

	' Runs the schema script with sqlite3 into the given (new) file.
	Public Shared Sub MakeDatabase(ByVal fileName As String)
		Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
		While Not File.Exists(Path.Combine(dir.FullName, "009_vbtocsdll", "src", "vbtocs2.sql"))
			dir = dir.Parent
		End While
		Dim psi As New ProcessStartInfo("sqlite3", """" & fileName & """")
		psi.UseShellExecute = False
		psi.RedirectStandardInput = True
		Using p As Process = Process.Start(psi)
			p.StandardInput.Write(File.ReadAllText(Path.Combine(dir.FullName, "009_vbtocsdll", "src", "vbtocs2.sql")))
			p.StandardInput.Close()
			p.WaitForExit()
			If p.ExitCode <> 0 Then Throw New InvalidOperationException("sqlite3 failed on the schema script")
		End Using
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Connection.Close()
		vbtocsdll.ModDatabase.Con = Nothing
		File.Delete(FileName)
	End Sub
End Class
