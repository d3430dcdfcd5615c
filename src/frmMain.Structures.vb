' Declares the nested value types that frmMain's partial class files share; each is copied whole
' on assignment, and the Private ones can be used only inside frmMain.
Option Strict On
Option Explicit On

Partial Public Class frmMain
	Inherits Form

	''' <summary>
	''' Dim fields inside a Structure are Public, so code holding an ALPoint reads and sets AL1 and
	''' AL2 directly.
	''' </summary>
	Public Structure ALPoint
		Dim AL1 As Integer
		Dim AL2 As Integer
	End Structure

	Private Structure POINTAPI
		Dim X As Long
		Dim Y As Long
	End Structure

	Private Structure RECT
		Dim Left As Long
		Dim Top As Long
		Dim Right As Long
		Dim Bottom As Long
	End Structure

	''' <summary>
	''' Same four Long fields in the same order as RECT, yet a separate type, so one cannot be
	''' assigned to the other without copying field by field.
	''' </summary>
	Private Structure CLIENTRECT
		Dim Left As Long
		Dim Top As Long
		Dim Right As Long
		Dim Bottom As Long
	End Structure

	Private Structure FREEAREA
		Dim Left As Integer
		Dim Top As Integer
		Dim Right As Integer
		Dim Bottom As Integer
	End Structure

	''' <summary>
	''' Holds a POINTAPI and a RECT by value, so copying a WINDOWPLACEMENT copies every nested
	''' coordinate too.
	''' </summary>
	Private Structure WINDOWPLACEMENT
		Dim length As Long
		Dim flags As Long
		Dim showCmd As Long
		Dim ptMinPosition As POINTAPI
		Dim ptMaxPosition As POINTAPI
		Dim rcNormalPosition As RECT
	End Structure

	Public Structure MultiFilesDateTime
		Dim StartTime As Date
		Dim StopTime As Date
		Dim LoGT As Integer
	End Structure

	Public Structure LOG_DATA
		Dim LogDate As Date
		Dim ErrMes As Boolean
		Dim LogMes As Decimal
		Dim LogDout As Byte
		Dim LogWat As Decimal
	End Structure

	Public Structure UNDO_DATA
		''' <summary>
		''' 開始位置
		''' </summary>
		Dim StartPoint As Int64
		''' <summary>
		''' 終了位置
		''' </summary>
		Dim EndPoint As Int64
		''' <summary>
		''' オフセット値
		''' </summary>
		Dim Offset As Decimal
		''' <summary>
		''' フルスケール
		''' </summary>
		Dim FullScale As Decimal
		''' <summary>
		''' 自動記憶
		''' </summary>
		Dim Scale As Boolean
		''' <summary>
		''' 重合
		''' </summary>
		Dim SUM As Boolean
	End Structure

	Public Structure EDT_DATA
		Dim eCont As String
		Dim eBand As Integer
		Dim eOFS As String
		Dim eDuty As Integer
		Dim ePInt As Integer
		Dim eAL1 As String
		Dim eAL2 As String
		Dim eC4 As String
		Dim eC20 As String
		Dim eInter As Integer
		Dim eDt As Integer
		Dim eCt As Integer
		Dim eAFL As String
		Dim eRAFL As Boolean
		Dim eLogEn As Boolean
		Dim eLogT As Integer
		Dim eFS As String
		Dim eFLLo As Integer
		Dim eFLUp As Integer
		Dim eSVDP As Integer
		Dim eLine As Integer
	End Structure

	Public Structure GRAPHCOLOR
		Dim Mes As Integer
		Dim pH As Integer
		Dim AL As Integer
	End Structure

	''' <summary>
	''' Both times are kept as strings, so any comparison or arithmetic on them needs a parse first.
	''' </summary>
	Public Structure TIME_STMP
		''' <summary>測定時刻文字列</summary>
		Dim strDate As String
		''' <summary>受信時刻文字列</summary>
		Dim strTime As String
	End Structure

End Class
