' Declares the nested value types that the ICATer form uses to hold its data. They contain only
' fields and have no methods. Several nest inside others: S箱 carries two arrays of S細属性, S関係
' carries an array of S箱情報 and two arrays of Sノード, and SClipboard wraps an Sbuf together with an
' integer array. Every array field starts as Nothing, so each array must be sized before it is
' indexed.
Imports System.IO.MemoryStream
Imports System.Drawing.Drawing2D
Imports System.Drawing.Drawing2D.Matrix
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sbuf is a value type, so assigning it copies nbyt and mxb, but the copy shares the same buf
    ''' array with the original.
    ''' </summary>
    Public Structure Sbuf
        Public buf As Byte()    'データ　ﾊﾞｲﾄ配列
        Public nbyt As Integer  'データ長
        Public mxb As Integer   'ﾊﾞｯﾌｧ長（mxb > nbyt）
    End Structure
    Public Structure Sノード
        Public lP() As Long
        Public i算法 As Integer
        Public i点区分 As Integer
        Public Nobox As Integer
        Public b新箱 As Boolean
    End Structure
    ''' <summary>
    ''' A new Sメモ has iFont set to Nothing and i色 equal to Color.Empty, so both must be assigned
    ''' before they are used.
    ''' </summary>
    Public Structure Sメモ
        Public lP() As Long
        Public i幅高() As Integer
        Public cメモ As String
        Public iFont As Font
        Public i色 As Color
        Public b有効 As Boolean
    End Structure
    Public Structure S印刷
        Public iPsz As Integer
        Public i方向 As Integer
        Public Pfacter As Single
        Public i印刷倍率 As Integer
        Public b白黒 As Boolean
    End Structure
    Public Structure S属性
        Public c属性名 As String
        Public c備考 As String
        Public i属性区分 As Integer
        Public idドメイン As Integer
        Public iサイズ As Integer
        Public i少数桁 As Integer
        Public b有効 As Boolean
    End Structure
    Private Structure S新旧ID
        Public idOld As Integer
        Public idNew As Integer
    End Structure
    ''' <summary>
    ''' In a freshly created or ReDim'd S箱 array, every element has all its Boolean flags False and
    ''' its numbers zero. Its arrays L_細属性 and R_細属性 are Nothing, and nL and nR are stored
    ''' separately from them.
    ''' </summary>
    Public Structure S箱
        Public cBox名 As String
        Public c表箱名 As String
        Public iタイプ As Integer
        Public eタイプ As Integer
        Public lP() As Long
        Public i幅高() As Integer
        Public ih As Integer
        Public iV As Integer
        Public b実装区分 As Boolean
        Public bSpset As Boolean
        Public b同違区分 As Boolean
        Public b上下区分 As Boolean
        Public nL As Integer
        Public L_細属性() As S細属性
        Public nR As Integer
        Public R_細属性() As S細属性
        Public b中心 As Boolean
        Public b有効 As Boolean
        Public c区分根拠 As String
        Public bSbset As Boolean
        Public c備考 As String
        Public iサイズ As Integer
        Public cFDオプション As String
    End Structure
    Public Structure S箱情報
        Public Nobox As Integer
        Public i辺 As Integer
        Public i長 As Integer
        Public inode As Integer
        Public iUMN As Integer
        Public iLMN As Integer
        Public n未使nd As Integer
    End Structure
    Public Structure S細属性
        Public No属性 As Integer
        Public c物理名称 As String
        Public cデータ形式 As String
        Public c前提 As String
        Public cロック As String
        Public c計算式 As String
        Public i属性区分 As Integer
        Public iUix As Integer
        Public i拡張属性 As Integer
        Public i強制Flg As Integer
        Public bReuse As Boolean
        Public bNotNull As Boolean
    End Structure
    Public Structure S絶対座標系
        Public X As Long
        Public Y As Long
    End Structure
    ''' <summary>
    ''' Copying an S関係 copies key, the colors and b有効, but i箱情報, Node and sNode still refer to the
    ''' same arrays as the source.
    ''' </summary>
    Public Structure S関係
        Public i箱情報() As S箱情報
        Public i関係タイプ As Integer
        Public Node() As Sノード
        Public sNode() As Sノード
        Public L色 As Integer         '色情報 rgb
        Public Ls色 As Integer         '色情報 rgb
        Public b有効 As Boolean
        Public key As Integer
    End Structure
    Private Structure SClipboard
        Public iSbuf As Sbuf
        Public i選箱() As Integer
    End Structure
End Class
