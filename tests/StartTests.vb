''' <summary>
''' Starts the built program under mono with trace output sent to standard output, and waits up to
''' sixty seconds for a line beginning with epilogue(). If the program is still running, it is
''' killed. The test passes only when that line was seen and the process had not exited on its own,
''' meaning Form1 stayed open.
''' </summary>
Public Class StartTests

	<Fact>
	Public Sub StartedProgramOpensForm1AndRunsLoadToEpilogue()
		Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
		Dim info As New ProcessStartInfo("mono", "Project1.exe")
		info.WorkingDirectory = folder
		info.UseShellExecute = False
		info.RedirectStandardOutput = True
		info.EnvironmentVariables("MONO_TRACE_LISTENER") = "Console.Out"
		Dim reached As New Threading.ManualResetEvent(False)
		Using program As Process = Process.Start(info)
			AddHandler program.OutputDataReceived,
				Sub(sender, e)
					If e.Data IsNot Nothing AndAlso e.Data.StartsWith("epilogue()") Then reached.Set()
				End Sub
			program.BeginOutputReadLine()
			Dim seen As Boolean = reached.WaitOne(TimeSpan.FromSeconds(60))
			Dim stillOpen As Boolean = Not program.HasExited
			If stillOpen Then program.Kill()
			program.WaitForExit()
			Assert.True(seen, "the log never showed epilogue()")
			Assert.True(stillOpen, "the program ended instead of showing Form1")
		End Using
	End Sub

End Class
