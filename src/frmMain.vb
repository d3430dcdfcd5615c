' The form is the main window that graphs log files. On load it disables every file, view and item
' control, sets default line colours and opens any files named on the command line through
' FileOpen. It enables the view controls only when FileLoadCheck is True after that call. Menu
' handlers open files through a multiselect dialog, and they print or preview through the shared
' PrintDocument1 while lcPoints and lcFLPoints borrow the current graph points. The Alert, Cont
' and EXT items each flip a menu check and its matching button, then call GraphChange, DrawGraph
' and TboxST.Focus in that order.
Option Strict Off
Option Explicit On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only in Load, from the first command-line argument; the Open dialog passes its path
    ''' straight to FileOpen instead.
    ''' </summary>
    Public LogFileName As String
    ''' <summary>
    ''' Filled only when more than one path arrives, either from arguments 1 onward or from the
    ''' dialog's FileNames.
    ''' </summary>
    Public LogFileNames As String()
    ''' <summary>
    ''' Points at the same array as LogFileNames when it is assigned. The Open dialog clears it
    ''' first, so it stays Nothing after a single-file open while LogFileNames keeps its old value.
    ''' </summary>
    Public LogFileNamesC As String()
    Public ReadFileName As String
    Public CfgFileName As String


    Public MultiFile As MultiFilesDateTime()

    Public FilesDirectory As String
    Public LogLineCount As Long
    Public LogDataSize As ULong

    Public SetControl As Decimal
    Public SetOffset As Decimal
    Public SetLogTime As Long
    Public SetFullScale As Decimal
    Public SetOutSIG As Decimal
    ''' <summary>
    ''' Written only when the user confirms the print dialog, together with SelPageSize and
    ''' ColorPrintSupport.
    ''' </summary>
    Public SelPrinterName As String
    Public SelPageSize As System.Drawing.Printing.PaperKind
    Public LogData() As LOG_DATA
    Public EdtData As EDT_DATA

    ''' <summary>
    ''' Load stores the form's starting Left and Top here, and in Right and Bottom it stores Width
    ''' and Height rather than edge coordinates.
    ''' </summary>
    Dim DefCLRect As CLIENTRECT
    Dim CLRect As CLIENTRECT
    ''' <summary>
    ''' Non-Nothing only while a print or preview runs; both handlers copy GPoints in beforehand and
    ''' set this back to Nothing afterwards.
    ''' </summary>
    Dim lcPoints() As Point
    Dim GPoints() As Point
    Dim lcShare As Rectangle
    Dim GShare As Rectangle

    ''' <summary>
    ''' Follows the same lifetime as lcPoints, borrowed from GFLPoints.
    ''' </summary>
    Dim lcFLPoints() As Point
    Dim GFLPoints() As Point
    Dim lcFLShare As Rectangle
    Dim GFLShare As Rectangle

    Dim CursorPosition As Point
    Dim ErrPoints() As ALPoint
    Dim LineColor As GRAPHCOLOR

    Dim ViewPosX As Long
    Dim ViewPosY As Long
    Dim MinimumGPoints As Integer

    Dim InsetCount As Long
    ''' <summary>
    ''' Holds 12 entries, indexes 0 to 11.
    ''' </summary>
    Dim UndoData(11) As UNDO_DATA
    Dim InnerSelect As Long
    Dim SelectLower As Decimal, SelectUpper As Decimal
    Dim InnSelY As Decimal

    Dim ZeroX As Long
    Dim ZeroY As Long
    Dim MaxX As Long
    Dim MaxY As Long
    Dim PlotWidth As Long
    Dim PlotHeight As Long
    Dim OffX As Long
    Dim OffY As Long
    Dim CharSelMX1 As Long
    Dim CharSelMX2 As Long
    Dim CharSelMY1 As Long
    Dim CharSelMY2 As Long

    Dim CurPosX As Long
    Dim CurPosY As Long

    Dim FileLoadCheck As Boolean
    Dim ExcelCheck As Boolean
    Dim EDTBoolean As Boolean
    Dim MultiDAT As Boolean
    Dim ColorPrintSupport As Boolean
    Dim ResizingCheck As Boolean
    Dim CharSelChk As Boolean
    Dim MouseDClickCheck As Boolean
    Dim ALCheck As Boolean
    Dim ALDataNothing As Boolean
    Dim EXTEnable As Boolean
    Dim EXTDataNothing As Boolean
    Dim UndoCheck As Boolean
    Dim UndoIndex As Integer
    Dim CmbSelectCheck As Integer
    Dim CmbSourceChange As Boolean

    Dim ScaleRange As Integer
    Dim ViewAL As Boolean
    Dim ViewCont As Boolean

    ''' <summary>
    ''' These values match Excel's horizontal-alignment constants, so alignment can be passed
    ''' without a reference to the Excel type library.
    ''' </summary>
    Const xlCenter = -4108

    Const xlRight = -4152
    Const xlLeft = -4131

    ''' <summary>
    ''' The print and preview handlers share this document, and the Closed handler disposes it.
    ''' </summary>
    Private WithEvents PrintDocument1 As New System.Drawing.Printing.PrintDocument
    Dim printPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents LblAL1 As System.Windows.Forms.Label
    Friend WithEvents Label下限警報 As System.Windows.Forms.Label
    Friend WithEvents Label上限警報 As System.Windows.Forms.Label
    Friend WithEvents Label下限警報単位 As System.Windows.Forms.Label
    Friend WithEvents BtnAL As System.Windows.Forms.CheckBox
    Friend WithEvents Label開始日 As System.Windows.Forms.Label
    Friend WithEvents Label表示幅 As System.Windows.Forms.Label
    Friend WithEvents Label開始時 As System.Windows.Forms.Label
    Public WithEvents BtnUndo As System.Windows.Forms.Button
    Public WithEvents BtnRedo As System.Windows.Forms.Button
    Friend WithEvents LblUndo As System.Windows.Forms.Label
    Friend WithEvents Bar_File_Preview As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BtnPreview As System.Windows.Forms.Button
    Friend WithEvents BtnPH As System.Windows.Forms.CheckBox
    Friend WithEvents Bar_Color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Color_Mes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Color_pH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Color_AL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Bar_Color_Def As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Item_Alert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Item_Cont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Item_EXT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bar_Item_Relay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnAlert As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCont As System.Windows.Forms.CheckBox
    Friend WithEvents BG_ViewControl As System.Windows.Forms.GroupBox
#End Region

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim arg As String()
        Dim i As Integer
        ' Resizing never goes below 800 by 600, so the layout has a fixed floor.
        AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        DefCLRect.Left = Me.Left
        DefCLRect.Top = Me.Top
        DefCLRect.Right = Me.Width
        DefCLRect.Bottom = Me.Height
        MinimumGPoints = 1
        ' Prints and previews that have not been through the printer dialog use A4.
        SelPageSize = Printing.PaperKind.A4
        ' Centres the no-file message box over the plot area. For example, with Picture1 at Left
        ' 10 and Width 600 and TboxFM Width 200, Left becomes 10 + 300 - 100 = 210.
        TboxFM.Left = Picture1.Left + Picture1.Width / 2 - (TboxFM.Width / 2)
        TboxFM.Top = Picture1.Top + Picture1.Height / 2 - (TboxFM.Height / 2)
        ' Colours are kept as ARGB integers; the Color menu items below show them as their
        ' background colours.
        LineColor.Mes = Color.Red.ToArgb
        LineColor.pH = Color.BlueViolet.ToArgb
        LineColor.AL = Color.Orange.ToArgb
        Bar_FileStatus.Visible = False
        Bar_File_Save.Enabled = False

        Bar_File_Close.Enabled = False

        Bar_File_Print.Enabled = False
        Bar_File_Preview.Enabled = False
        Bar_File_Copy.Enabled = False

        Bar_SCR_Reset.Enabled = False
        Bar_Item_Alert.Checked = False
        Bar_Item_Alert.Enabled = False
        Bar_Item_Cont.Checked = False
        Bar_Item_Cont.Enabled = False
        Bar_Item_EXT.Checked = False
        Bar_Item_EXT.Enabled = False
        Bar_Item_Relay.Checked = False
        Bar_Item_Relay.Enabled = False
        Bar_Color.Enabled = False

        BtnPrint.Enabled = False
        BtnPreview.Enabled = False
        BtnCopy.Enabled = False
        BtnReset.Enabled = False
        BtnAlert.Enabled = False
        BtnCont.Enabled = False
        BtnAL.Enabled = False
        BtnPH.Enabled = False

        BtnUndo.Enabled = False
        BtnRedo.Enabled = False

        ' Nothing is loaded yet, so every data flag starts in its empty state; the AL and EXT
        ' "nothing" flags start True.
        FileLoadCheck = False
        MultiDAT = False
        EDTBoolean = False
        CharSelChk = False
        EXTEnable = False
        ALDataNothing = True
        ALCheck = False
        EXTDataNothing = True
        FullScaleBox.Text = ""
        FullScaleBox.Enabled = False
        OffsetBox.Text = ""
        OffsetBox.Enabled = False
        TboxSD.Text = ""
        TboxSD.Enabled = False
        TboxST.Text = ""
        TboxST.Enabled = False
        ChkScale.Checked = False
        ChkScale.Enabled = False
        LogFileName = Nothing
        LogFileNames = Nothing
        MultiFile = Nothing
        UndoIndex = 0

        ' Element 0 is the program path, so file paths start at index 1.
        arg = System.Environment.GetCommandLineArgs()

        ScaleComboBox.Enabled = False


        Bar_Color_Mes.ForeColor = Color.White
        Bar_Color_Mes.BackColor = Color.FromArgb(LineColor.Mes)
        Bar_Color_pH.ForeColor = Color.White
        Bar_Color_pH.BackColor = Color.FromArgb(LineColor.pH)
        Bar_Color_AL.ForeColor = Color.White
        Bar_Color_AL.BackColor = Color.FromArgb(LineColor.AL)


        ' With "app a.dat" Length is 2, and only LogFileName is set. With "app a.dat b.dat" Length
        ' is 3, so ReDim LogFileNames(1) makes two slots and the loop copies arg(1) and arg(2). A
        ' Length of 1 matches no case.
        Select Case arg.Length
            Case 2
                LogFileName = arg(1)
            Case Is > 2
                LogFileName = arg(1)
                ReDim LogFileNames(arg.Length - 2)
                For i = 0 To arg.Length - 2
                    LogFileNames(i) = arg(i + 1)
                Next
                LogFileNamesC = LogFileNames
        End Select
        If arg.Length > 1 Then
            FileOpen(LogFileName)
            ' FileOpen reports success through FileLoadCheck, which was set to False above, so the
            ' controls are enabled only after a load that worked.
            If FileLoadCheck = True Then
                Picture1.Visible = True
                Picture1.BackColor = Color.White
                TboxFM.Visible = False
                Bar_SCR_Reset.Enabled = True
                BtnReset.Enabled = True
                ControlEnableCheck()
                FullScaleBox.Enabled = True
                OffsetBox.Enabled = True
                TboxSD.Enabled = True
                TboxST.Enabled = True
                ChkScale.Enabled = True
            Else
                ' A failed load leaves the sub here, so the preview dialog is never sized and
                ' Timer1 is never started.
                Exit Sub
            End If
        Else
            ' With no file given, the plot is hidden and the message box shown in its place.
            Picture1.Visible = False
            TboxFM.Visible = True
        End If
        printPreviewDialog1.Width = 540
        printPreviewDialog1.Height = 800

        ' Timer1 fires every 100 ms, and it starts only on the paths that reach this line.
        Timer1.Interval = 100
        Timer1.Start()

    End Sub

    Private Sub FrmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        PrintDocument1.Dispose()

        printPreviewDialog1.Close()

    End Sub

    Private Sub Bar_File_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Open.Click
        Dim FileName As String
        Dim OPenDialog As New OpenFileDialog()
        ' This is cleared on each open so that it reflects only the current selection.
        LogFileNamesC = Nothing
        OPenDialog.FileName = ""

        OPenDialog.Filter = "GRログファイル (*.dat)|*.dat|GR設定ファイル (*.edt)|*.edt|全てのファイル (*.*)|*.*"

        OPenDialog.FilterIndex = 1


        OPenDialog.Multiselect = True


        ' The result is stored in the form's own DialogResult property before it is compared.
        DialogResult = OPenDialog.ShowDialog()

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' A single selection leaves LogFileNames untouched.
            If OPenDialog.FileNames.Length > 1 Then
                LogFileNames = OPenDialog.FileNames
                LogFileNamesC = OPenDialog.FileNames
            End If

            ' With several files selected, FileName is the first of them. Cancel leaves FileName
            ' empty, and then FileOpen is skipped.
            FileName = OPenDialog.FileName
        Else
            FileName = ""
        End If

        OPenDialog.Dispose()
        If FileName <> "" Then
            FileOpen(FileName)
        End If

    End Sub

    Private Sub Bar_File_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Save.Click
        FileSave()
    End Sub

    Private Sub Bar_File_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Close.Click
        FileClose()
    End Sub

    Private Sub Bar_File_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Print.Click
        Dim printDlg As New PrintDialog With {.UseEXDialog = True,
                                              .Document = PrintDocument1}

        ' The paper size is forced to A4 before the dialog opens, and again afterwards whether or
        ' not the user confirmed, so each print dialog starts from A4.
        PrintDocument1.DefaultPageSettings.PaperSize.RawKind = Printing.PaperKind.A4
        If printDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ColorPrintSupport = printDlg.PrinterSettings.SupportsColor
            SelPageSize = printDlg.PrinterSettings.DefaultPageSettings.PaperSize.Kind
            SelPrinterName = printDlg.PrinterSettings.PrinterName
            ' The points are borrowed by reference only for the synchronous Print call, whose page
            ' events read lcPoints and lcFLPoints.
            lcPoints = GPoints
            lcFLPoints = GFLPoints
            PrintDocument1.Print()
            lcPoints = Nothing
            lcFLPoints = Nothing
        End If
        PrintDocument1.DefaultPageSettings.PaperSize.RawKind = Printing.PaperKind.A4
        printDlg.Dispose()

    End Sub

    Private Sub Bar_File_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Preview.Click

        lcPoints = GPoints
        lcFLPoints = GFLPoints
        ' The same document object serves printing and preview, so preview pages draw from the
        ' same lcPoints data.
        printPreviewDialog1.Document = Me.PrintDocument1

        ' The dialog is modal, so the borrowed points stay set for as long as the preview window
        ' is open.
        printPreviewDialog1.ShowDialog()
        lcPoints = Nothing
        lcFLPoints = Nothing

    End Sub

    Private Sub Bar_File_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Copy.Click
        ' The clipboard receives the image currently shown in the plot box; its Copy controls are
        ' disabled at load and are not enabled anywhere in this form's code.
        Clipboard.SetImage(Picture1.Image)
    End Sub

    Private Sub Bar_File_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_File_Exit.Click
        Me.Close()
    End Sub

    Private Sub Bar_SCR_Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_SCR_Reset.Click
        ViewReset()
    End Sub

    Private Sub Bar_Item_Alert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_Item_Alert.Click
        ' The toggle does nothing unless EDTBoolean is True. The menu check and BtnAlert are
        ' always set together so that the two stay in step.
        If EDTBoolean = True Then
            If Bar_Item_Alert.Checked = False Then
                Bar_Item_Alert.Checked = True
                BtnAlert.Checked = True
            Else
                Bar_Item_Alert.Checked = False
                BtnAlert.Checked = False
            End If
            GraphChange()
            ' GraphChange runs before DrawGraph, so the redraw works from the updated selection.
            DrawGraph()
            ' Focus returns to the start-time box after each toggle.
            TboxST.Focus()
        End If
    End Sub

    Private Sub Bar_Item_Cont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_Item_Cont.Click
        ' Same guard and pairing as the Alert item, here for the Cont item and BtnCont.
        If EDTBoolean = True Then
            If Bar_Item_Cont.Checked = False Then
                Bar_Item_Cont.Checked = True
                BtnCont.Checked = True
            Else
                Bar_Item_Cont.Checked = False
                BtnCont.Checked = False
            End If
            GraphChange()
            DrawGraph()
            TboxST.Focus()
        End If
    End Sub

    Private Sub Bar_Item_EXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bar_Item_EXT.Click
        ' EXT is guarded by FileLoadCheck rather than EDTBoolean. EXTEnable is the state being
        ' flipped, and BtnPH and the menu check mirror it.
        If FileLoadCheck = True Then
            If EXTEnable = False Then
                EXTEnable = True
                BtnPH.Checked = True
                Bar_Item_EXT.Checked = True
            Else
                EXTEnable = False
                BtnPH.Checked = False
                Bar_Item_EXT.Checked = False
            End If
            GraphChange()
            DrawGraph()
            TboxST.Focus()
        End If
    End Sub

End Class
