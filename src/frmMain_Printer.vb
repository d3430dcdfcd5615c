' Turns a window of logged readings into pixel positions on the selected printer's page, so the
' curves can be drawn later. RestPoints derives a plot box from the printable area, then maps each
' reading's measured value between SetOffset and SetFullScale onto a vertical position. The second
' value is clamped to eFLLo–eFLUp before mapping. Results go into the shared lcPoints and
' lcFLPoints, or lcShare and lcFLShare for a single reading, so StartCount and InsetCount must be
' set first.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Collect Points to draw the Curves

    Private Sub RestPoints()
        With New Printing.PrintDocument
            .PrinterSettings.PrinterName = SelPrinterName
            Dim PrintArea As FREEAREA
            ' Printable-area margins are in hundredths of an inch: 50 off the top, 100 off the
            ' bottom, 25 off the right.
            PrintArea.Top = .PrinterSettings.DefaultPageSettings.PrintableArea.Top + 50
            PrintArea.Left = .PrinterSettings.DefaultPageSettings.PrintableArea.Left
            PrintArea.Bottom = .PrinterSettings.DefaultPageSettings.PrintableArea.Bottom - 100
            PrintArea.Right = .PrinterSettings.DefaultPageSettings.PrintableArea.Right - 25

            Dim lcUpperYPoint, lcYPoint, lcLoYPoint, lcXPoint As Integer
            Dim lcFLUpper, lcFLLower, lcFLValue As Integer
            Dim lcCount As Long
            Dim SpaceLeft As Integer
            Dim SpaceWidth, SpaceHeight As Integer
            Dim lcOption As Integer

            ' With EXTEnable, both the baseline and the top of the plot move down by 100.
            If EXTEnable Then lcOption = 100 Else lcOption = 0
            SpaceLeft = PrintArea.Left + 100
            SpaceHeight = (PrintArea.Bottom / 2) - 80 + lcOption
            SpaceWidth = PrintArea.Right - 50

            Dim lcBottom, lcTop As Integer
            lcTop = PrintArea.Top + 50 + lcOption
            ' Despite its name, lcBottom is the horizontal span from SpaceLeft to SpaceWidth.
            lcBottom = SpaceWidth - SpaceLeft
            lcUpperYPoint = SpaceHeight - lcTop

            ' Limits are kept as hundredths in Integers, so finer fractions round away.
            lcFLLower = EdtData.eFLLo * 100
            lcFLUpper = EdtData.eFLUp * 100

            ReDim Preserve lcPoints(InsetCount - 1)
            ReDim Preserve lcFLPoints(InsetCount - 1)
            ' A single reading is centred, because spacing divides by InsetCount - 1.
            If InsetCount <= 1 Then
                lcXPoint = (lcBottom / 2) + SpaceLeft
                ' A reading at SetOffset lands on SpaceHeight and one at SetFullScale on lcTop;
                ' with SpaceHeight 500 and lcTop 100, a halfway reading gives 300.
                lcYPoint = SpaceHeight - (lcUpperYPoint / (SetFullScale - SetOffset)) * (LogData(lcCount + StartCount).LogMes - SetOffset)
                If LogData(lcCount + StartCount).LogWat > EdtData.eFLUp Then
                    lcFLValue = EdtData.eFLUp * 100
                ElseIf LogData(lcCount + StartCount).LogWat < EdtData.eFLLo Then
                    lcFLValue = EdtData.eFLLo * 100
                Else
                    lcFLValue = LogData(lcCount + StartCount).LogWat * 100
                End If
                lcLoYPoint = SpaceHeight - (lcUpperYPoint / (lcFLUpper - lcFLLower)) * (lcFLValue - lcFLLower)
                lcShare = New Rectangle(lcXPoint - 1, lcYPoint - 1, 3, 3)
                If EXTEnable Then lcFLShare = New Rectangle(lcXPoint - 1, lcLoYPoint / 5 + 79, 3, 3)
            Else
                For lcCount = 0 To InsetCount - 1
                    ' With lcBottom 600 and four readings, X runs 0, 200, 400, 600 past SpaceLeft.
                    lcXPoint = (lcBottom / (InsetCount - 1)) * lcCount + SpaceLeft
                    lcYPoint = SpaceHeight - (lcUpperYPoint / (SetFullScale - SetOffset)) * (LogData(lcCount + StartCount).LogMes - SetOffset)
                    If LogData(lcCount + StartCount).LogWat > EdtData.eFLUp Then
                        lcFLValue = EdtData.eFLUp * 100
                    ElseIf LogData(lcCount + StartCount).LogWat < EdtData.eFLLo Then
                        lcFLValue = EdtData.eFLLo * 100
                    Else
                        lcFLValue = LogData(lcCount + StartCount).LogWat * 100
                    End If
                    ' Values are scaled by 100 before dividing, then scaled back.
                    lcLoYPoint = ((SpaceHeight * 100) - ((lcUpperYPoint * 100) / (lcFLUpper - lcFLLower)) * (lcFLValue - lcFLLower)) / 100

                    lcPoints(lcCount) = New Point(lcXPoint, lcYPoint)
                    ' The second curve is squeezed to a fifth of the height and shifted down 80.
                    If EXTEnable Then lcFLPoints(lcCount) = New Point(lcXPoint, lcLoYPoint / 5 + 80)
                Next
            End If
        End With
    End Sub
End Class
