Option Strict Off
Option Explicit On
''' <summary>
''' All work runs inside Load, so the form is shown only after the engine has been initialised,
''' called and released.
''' </summary>
Friend Class Form1
	Inherits System.Windows.Forms.Form

	Private fname As String
	Private fsize As Integer
	Private bfOffBits As Integer
	''' <summary>
	''' Sizes are Short because hordll_rec takes them as Short; narrowing a width or height above
	''' 32767 throws OverflowException.
	''' </summary>
	Private imgXp As Short
	Private imgYp As Short
	Private BitCount As Short
	Private imgNp As Short
	Private mojisyup As Byte
	Private kasuretogirefp As Byte
	Private layoutType As Byte
	Private x1 As Integer
	Private y1 As Integer
	Private x2 As Integer
	Private y2 As Integer

	''' <summary>
	''' Holds 9001 bytes, indices 0 to 9000; only the address of element 0 reaches the engine, which
	''' writes the result here.
	''' </summary>
	Dim rectxt(9000) As Byte
	Dim userid As String

	' ***************************************
	' NAME:     Form1_Load
	' FUNCTION: メイン関数
	'
	' 引数:     IN  eventSender As System.Object
	'           IN  eventArgs As System.EventArgs
	' 戻り値:   無し
	' ***************************************
	Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Debug.Print("-----------------------------------------------------------")
		Debug.Print("OCREngineTest Start ")

		' マスタ処理（リソースの取得)
		prologue()

		' Sampleで予め用意されているdllをコール処理する
		testprg()

		' リソースの開放
		epilogue()

	End Sub

	' ***************************************
	' NAME:     prologue()
	' FUNCTION: マスタ処理（リソースの取得)
	'
	' 戻り値:    
	' ***************************************
	Private Sub prologue()
		Dim BFH As TBitmapFileHeader
		Dim BIH As TBitmapInfoHeader
		Dim dwBytes As Integer
		Dim imgCp As Integer
		Dim retc As Integer
		Dim f As String

		' リリースパッケージソース抽出 ※2006.3.14 追加
		userid = "S1234" ' 契約番号をセットする
		' Must run before hordll_rec, and hordll_memory_free in epilogue must come after it; the
		' return code is only printed, and the steps that follow run regardless.
		retc = hordll_init(userid)
		Debug.Print("prologue()  hordll_init() 処理結果: " & retc)

		' 直接ext data(ninsyou.bin)を渡せるが問題の単純化のためbmpファイルを使う。
		' ただし、extrecした文字コードを見せないとだめなので、bmpのオフセットを利用する。
		' bmpのフォーマットを調べる。
		fname = IO.Path.Combine(My.Application.Info.DirectoryPath, "samp0022.bmp")
		' Read from the application directory, the same file that the display step loads.
		FileOpen(1, fname, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

		' bmpのファイルヘッダを読み込む.
		FileGet(1, BFH)

		' bmpのビットマップ・情報ヘッダーを読み込む.
		FileGet(1, BIH)
		FileClose(1)

		fsize = BFH.bfSize
		bfOffBits = BFH.bfOffBits
		Debug.Print("prologue() fsize:     " & fsize)
		Debug.Print("prologue() bfOffBits: " & bfOffBits) ' 42

		With BIH

			' 横方向のドット数
			imgXp = BIH.biWidth

			' 縦方向のドット数
			imgYp = BIH.biHeight

			' ピクセル当たりのビット数
			BitCount = BIH.biBitCount

		End With
		Debug.Print("prologue() 横方向ドット数:     　　　　　" & imgXp)
		Debug.Print("prologue() 縦方向ドット数:     　　　　　" & imgYp)
		Debug.Print("prologue() ピクセル当たりのビット数:     " & BitCount)

		' このままでは問題があるので、対処する。
		' 1行は32bit境界になっている。
		' 1ラインは境界アライメントが32bitになっているが、これは以下の通り計算する。
		With BIH
			dwBytes = .biSizeimage
			' An uncompressed bitmap may leave biSizeimage 0; its row length is still computed.
			If dwBytes > 0 OrElse .biCompression = 0 Then
				' Row width in 32-bit words. Example: width 100 at 1 bit per pixel gives 3.125,
				' stored as 3, plus 1 for the remainder, so 4 words or 16 bytes per row.
				imgCp = BIH.biWidth * BitCount \ 32
				Debug.Print("prologue() dwBytes = m_lpBMIH->biWidth * BitCount / 32:     " & imgCp & " ワード")
				If (.biWidth * BitCount) Mod 32 <> 0 Then
					imgCp = imgCp + 1
					Debug.Print("prologue() 余りあり dwBytes:     " & imgCp)
				End If

				' 1行分のバイト数を計算
				imgCp = imgCp * 4              '単位をword⇒byteに変換

				' 1画像あたりのバイト数を計算
				dwBytes = imgCp * BIH.biHeight
			End If
		End With
		Debug.Print("prologue() dwBytes: " & imgCp & " バイト／行")

		' 1画像あたりのバイト数を計算
		dwBytes = imgCp * imgYp
		' imgNp ends up equal to imgCp, the padded row length in bytes, which is the value
		' hordll_rec receives.
		imgNp = dwBytes / imgYp
		Debug.Print("prologue() imgNp: " & imgNp)

		' カレントディレクトリが ～\src ならば..\clientにあるサンプル.bmp にcd
		' とりあえずはカレントディレクトリ=.\client
		' inputするBitmapファイルの記憶クラスを確保する。
		' 記憶クラスというより二重配列と考えたほうがよい。つまり列行だが
		' 列がX方向、行がZ方向と考えたほうが良い。
		ReDim ninImg(fsize - 1)

		' ※OCREngineDLLの実行が終わっていないにAPができてしまう。
		Debug.Print("prologue() UBound(ninImg): " & UBound(ninImg))

		' ファイル名を指定して、オープン
		FileOpen(1, fname, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

		' bmpファイル全体を読み込む.
		FileGet(1, ninImg)
		' ninImg now holds the whole file, headers included, sized from bfSize, so the pixel data
		' starts at index bfOffBits.
		FileClose(1)

		' -----------------------------------------------------------------------------
		' -- 読み込んだBitmapファイルを画面に表示する。
		' -----------------------------------------------------------------------------
		Image1.Image = System.Drawing.Image.FromFile(fname)   'ファイルから画像を読み込む

		' -----------------------------------------------------
		'  outp0001: OCR認識した文字列が白黒のDotで表現されたBitmap
		'  実際の利用方法では行わなく良い
		' -----------------------------------------------------
		f = "outp0001.bmp"
		Debug.Print("prologue() outp001.bmp を作成しました ")

	End Sub

	' ***************************************
	' NAME:     testprg()
	' FUNCTION: hordll_rec()をコールする
	'
	' 戻り値:    
	' ***************************************
	Private Sub testprg()
		Dim kekka As Integer
		Dim i As Short
		Dim rslt As String

		' 入力用パラメータ
		' 全角／半角フラグ
		mojisyup = 1

		' 重なり切り出しフラグ  - 2006.3.13 仕様書 rev 0.81 より
		'   cards_image_test.bmp 0203にて手書き文字の認識をしようとすると0x3048 「う」は取得できなかった。
		kasuretogirefp = 1

		' レイアウト型
		layoutType = 2

		' 認識範囲
		x1 = 1
		y1 = 1
		' Leaves a one-pixel border: a width of 100 gives x from 1 to 98.
		x2 = imgXp - 2
		y2 = imgYp - 2

		Debug.Print("")
		Debug.Print("testprg() userid:         " & userid)
		Debug.Print("testprg() imgXp:          " & imgXp)
		Debug.Print("testprg() imgYp:          " & imgYp)
		Debug.Print("testprg() imgNp:          " & imgNp)
		Debug.Print("testprg() mojisyup:       " & mojisyup)
		Debug.Print("testprg() kasuretogirefp: " & kasuretogirefp)
		Debug.Print("testprg() layout:         " & layoutType)
		Debug.Print("testprg() x1:             " & x1)
		Debug.Print("testprg() y1:             " & y1)
		Debug.Print("testprg() x2:             " & x2)
		Debug.Print("testprg() y2:             " & y2)
		Debug.Print("testprg() bfOffBits:      " & bfOffBits) ' 42
		Debug.Print("testprg() UBound(ninImg): " & UBound(ninImg))

		' caller 側でvarに値を代入して渡す(pointer渡しで生成する)。
		' 認識結果の領域をからにする。
		For i = 0 To UBound(rectxt)
			' Bytes the engine leaves untouched keep 65 and show up as 'A'.
			rectxt(i) = 65         ' 'A'
		Next

		' 2006.3.14 変更 確認用にherrlst.logを見えるようにしてみる。
		'   ユーザIDのバリデータが追加されたましたので、そちらの確認を走らせてみましたがうまくいきません。
		'   --- ninsyou.dllの問題ではなく、hordll.dll自体の問題であるのかもしれません。
		Debug.Print("testprg()  hordll_rec() UBound(rectxt): " & UBound(rectxt))
		' Passing an array element ByRef gives the engine its address, here the first pixel byte
		' and the start of the result buffer.
		kekka = hordll_rec(userid, imgXp, imgYp, imgNp, mojisyup, _
							kasuretogirefp, layoutType, _
							x1, y1, x2, y2, _
							ninImg(bfOffBits), rectxt(0))
		Debug.Print("testprg()  hordll_rec() OCR変換処理結果: " & kekka)

		' rectxtに認識結果が得られる。
		' caller (本プログラム側)で変換して使用。
		' Unicodeは2byte単位なので変換関数を使用する必要がある。
		Dim rectxtFilePath As String
		rectxtFilePath = "rectxt.bin"
		FileOpen(1, rectxtFilePath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
		' Writes the 9001 raw bytes; Binary mode does not truncate, so a longer existing file
		' keeps its tail.
		FilePut(1, rectxt)
		FileClose(1)

		' Decoded as UTF-16 only to log its length; rslt is replaced by the PrnByteData result
		' below.
		rslt = System.Text.Encoding.Unicode.GetString(rectxt)
		Debug.Print("testprg()  Len(rslt): " & Len(rslt))

		Debug.Print("testprg()  hordll_rec() UBound(rectxt): " & UBound(rectxt))
		rslt = PrnByteData(rectxt)
		Debug.Print("testprg()  結果文字列: " & rslt)

		' 認識した文字列をテキストボックスに出力する
		Text1.Text = rslt

	End Sub

	' ***************************************
	' NAME:     PrnByteData()
	' FUNCTION: Byte配列の文字配列を文字列に変換する
	'
	' 引数:     IN  bytAry() byte配列
	' 戻り値:   String変換した文字列
	' ***************************************
	Private Function PrnByteData(ByRef bytAry() As Byte) As String
		' A Short counter limits the input to 32768 elements.
		Dim cnt As Short

		' ヌル文字('\0' X00)が現れるまで
		' ヌル文字（\0)は'\r')として返ってくる
		For cnt = 0 To UBound(bytAry)
			' Scanning stops at the first byte 13, or at the end of the array when none is found;
			' the bytes before it are Shift_JIS text, whose double-byte characters never hold 13.
			If bytAry(cnt) = 13 Then
				Exit For
			End If
		Next
		Return System.Text.Encoding.GetEncoding(932).GetString(bytAry, 0, cnt)

	End Function

	' ***************************************
	' NAME:     epilogue()
	' FUNCTION: メモリ領域の開放
	'
	' 戻り値:   
	' ***************************************
	Private Sub epilogue()
		Dim retc As Integer

		' リリースパッケージソース抽出 ※2006.3.14 追加
		retc = hordll_memory_free()
		Debug.Print("epilogue()  hordll_memory_free() 処理結果: " & retc)

	End Sub
End Class
