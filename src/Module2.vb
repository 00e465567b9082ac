' Describes the bitmap file and info headers that Form1 reads one after the other with FileGet,
' holds the whole bitmap file in ninImg, and declares the native recognition library's entry
' points. Form1 calls hordll_init first, then hordll_rec, then hordll_memory_free.
Option Strict Off
Option Explicit On
Module Module2

'構造体表を含むモジュール名を先頭に書き、最後にピリオドを書いてから、Dualxxxと入力。挿入したら、先頭のModule名を自モジュール名に修正する。.
' -----------------------------------
' - Windows標準のbmpファイルに関する構造体
' -----------------------------------
Structure TBitmapFileHeader
    ''' <summary>
    ''' Fixed at two elements (bounds 0 to 1), so FileGet reads exactly the two signature bytes
    ''' before bfSize.
    ''' </summary>
    <VBFixedArray(1)> Dim bfType() As Byte
    Dim bfSize As Integer
    Dim bfReserved1 As Short
    Dim bfReserved2 As Short
    ''' <summary>
    ''' Form1 passes ninImg(bfOffBits) to hordll_rec, so this offset marks where the pixel bytes
    ''' begin inside the whole-file buffer.
    ''' </summary>
    Dim bfOffBits As Integer
    Public Sub Initialize()
        ReDim bfType(1)
    End Sub

End Structure

Structure TBitmapInfoHeader
    Dim biSize As Integer
    Dim biWidth As Integer
    Dim biHeight As Integer
    Dim biPlanes As Short
    Dim biBitCount As Short
    Dim biCompression As Integer
    Dim biSizeimage As Integer
    Dim biXPelsPerMeter As Integer
    Dim biYPelsPerMeter As Integer
    Dim biClrUsed As Integer
    Dim biClrImportant As Integer
End Structure

    ' フォームから呼び出すために必要な情報を公開する
    ' フォームの１ラインという単位ではなく、既に一行にして渡すこと。
    ' つまり、元々のWindowsのBitmapの画像データは一つならび（1 Dimension）
    ' であるから、画像データの取り出しをウインドウズの就寝で取り出していることを想定
    ' する。（ line Oriented な画像データを取得していることを想定する）
    ' つまり、画像の第1要素の次は第2筆要素であり、第1列と第2列は隣合わせで配置されているこを
    ' 想定している。（単にline Occientedな画像データであることを想定するということだ）
    Public ninImg() As Byte


    ''    hordll_init.dllのAPI　リリース用
    Declare Function hordll_init Lib "houseofrecdll.dll" Alias "_hordll_init@4" ( _
        ByVal userid As String) As Integer

    ''' <summary>
    ''' Form1 passes the element at bfOffBits in ninImg and the first element of rectxt to the last
    ''' two ByRef Byte parameters.
    ''' </summary>
    Declare Function hordll_rec Lib "houseofrecdll.dll" Alias "_hordll_rec@52" ( _
        ByVal userid As String, _
        ByVal imgXp As Short, ByVal imgYp As Short, ByVal imgNp As Short, _
        ByVal moji As Byte, ByVal kasuretogirefp As Byte, ByVal layout As Byte, _
        ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, _
        ByRef ninImage As Byte, ByRef rectxt As Byte) As Integer

    ' リリースパッケージソース抽出 ※2006.3.14 追加
    Declare Function hordll_memory_free Lib "houseofrecdll.dll" Alias "_hordll_memory_free@0" () As Integer

End Module
