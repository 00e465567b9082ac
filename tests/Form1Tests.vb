''' <summary>
''' Shows Form1 once, as the program does, so that its Load runs, and keeps the Debug.Print log.
''' </summary>
Public Class LoadedForm1
	Implements IDisposable

	Friend ReadOnly Form As Project1.Form1
	Public ReadOnly Log As New StringWriter()

	Public Sub New()
		Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
		' Deleting the old result file means the recognition test reads only what this Load
		' writes.
		File.Delete("rectxt.bin")
		' The listener is attached only around construction and Show, because Load runs during
		' Show.
		Dim listener As New TextWriterTraceListener(Log)
		Trace.Listeners.Add(listener)
		Form = New Project1.Form1()
		Form.Show()
		Trace.Listeners.Remove(listener)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Form.Close()
	End Sub

End Class

Public Class Form1Tests
	Implements IClassFixture(Of LoadedForm1)

	Private ReadOnly loaded As LoadedForm1

	Public Sub New(loaded As LoadedForm1)
		Me.loaded = loaded
	End Sub

	<Fact>
	Public Sub EngineSessionInitialisesBeforeRecognitionAndFreesAfterIt()
		Dim log As String = loaded.Log.ToString()
		' Each line is matched with its exact result code, and the three positions must rise in
		' the order init, rec, free.
		Dim init As Integer = log.IndexOf("hordll_init() 処理結果: -1")
		Dim rec As Integer = log.IndexOf("hordll_rec() OCR変換処理結果: -1")
		Dim free As Integer = log.IndexOf("hordll_memory_free() 処理結果: 0")
		Assert.True(init >= 0 AndAlso init < rec AndAlso rec < free, log)
	End Sub

	<Fact>
	Public Sub ShowsTheBitmapWithItsPaddedRowLength()
		Assert.Equal(New Drawing.Size(313, 49), loaded.Form.Image1.Image.Size)
		Dim imgNp As FieldInfo = GetType(Project1.Form1).GetField("imgNp", BindingFlags.NonPublic Or BindingFlags.Instance)
		Assert.Equal(40S, imgNp.GetValue(loaded.Form))

		' An uncompressed bitmap may leave its image size field (offset 34) 0.
		Dim bmp As Byte() = File.ReadAllBytes("samp0022.bmp")
		' Zeroing the four bytes at offset 34 shows that the row length does not depend on that
		' field, since it must still come out as 40.
		Dim unsized As Byte() = DirectCast(bmp.Clone(), Byte())
		Array.Clear(unsized, 34, 4)
		Dim form As New Project1.Form1()
		Try
			File.WriteAllBytes("samp0022.bmp", unsized)
			' prologue is called on a form that was never shown, so Load does not run around it.
			GetType(Project1.Form1).GetMethod("prologue", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
			Assert.Equal(40S, imgNp.GetValue(form))
		Finally
			form.Dispose()
			' Restoring the bytes in Finally keeps the file intact even when an assertion fails.
			File.WriteAllBytes("samp0022.bmp", bmp)
		End Try
	End Sub

	<Fact>
	Public Sub RecognitionWritesTheRefusedResultAndShowsNoText()
		Dim rectxt As Byte() = File.ReadAllBytes("rectxt.bin")
		Assert.Equal(9001, rectxt.Length)
		' Because byte 13 comes first, PrnByteData stops at once, which is why Text1 is empty.
		Assert.Equal(13, rectxt(0))
		Assert.All(rectxt.Skip(1), Sub(b) Assert.Equal(65, b))
		Assert.Equal("", loaded.Form.Text1.Text)
	End Sub

	<Fact>
	Public Sub PrnByteDataReadsUpToTheFirstByte13OrToTheEnd()
		Dim prnByteData As MethodInfo = GetType(Project1.Form1).GetMethod("PrnByteData", BindingFlags.NonPublic Or BindingFlags.Instance)
		' Reading stops at the first 13 and drops the rest, and with no 13 it reads every byte.
		' Six bytes give three characters.
		Assert.Equal("AB", prnByteData.Invoke(loaded.Form, {New Byte() {65, 66, 13, 67, 13}}))
		Assert.Equal("ABC", prnByteData.Invoke(loaded.Form, {New Byte() {65, 66, 67}}))
		Assert.Equal("テスト", prnByteData.Invoke(loaded.Form, {New Byte() {&H83, &H65, &H83, &H58, &H83, &H67, 13}}))
	End Sub

End Class
