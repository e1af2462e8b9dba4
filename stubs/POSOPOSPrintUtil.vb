' Stands in for the POS maker's POSOPOSPrintUtil library (ReceiptPrintUtil, POSPrinterConst) and for the OPOS
' receipt printer device it drives, neither of which can be had. ReceiptPrintUtil lays receipt text out in
' lines of 42 characters; OPOSPrinter is a plain stand-in device that appends each printed line to the text
' file named by OPOSPrinter.OutputFile (a "---- cut ----" line marks each paper cut).
Imports System.IO
Imports System.Text

Namespace POSOPOSPrintUtil

    ' Only imported by src (nothing used from it).
    Public NotInheritable Class POSOPOSPrintUtil
    End Class

    Public NotInheritable Class POSPrinterConst
        Public Const PTR_S_RECEIPT As Integer = 2
        Public Const PTR_TP_TRANSACTION As Integer = 11
        Public Const PTR_TP_NORMAL As Integer = 12
    End Class

    ' The receipt printer device stand-in. Lines printed between TransactionPrint(TRANSACTION) and
    ' TransactionPrint(NORMAL) are held and written together when the transaction ends, as on the device.
    Public Class OPOSPrinter
        ' Setting: the text file the printed lines go to (environment variable POS_RECEIPT_FILE, else a file in the temp folder).
        Public Shared Property OutputFile As String = DefaultOutputFile()

        Public Property AsyncMode As Boolean
        Public Property CharacterSet As Integer

        Private _transaction As List(Of String)

        Private Shared Function DefaultOutputFile() As String
            Dim f As String = Environment.GetEnvironmentVariable("POS_RECEIPT_FILE")
            If String.IsNullOrEmpty(f) Then f = Path.Combine(Path.GetTempPath(), "pos-receipt-printer.txt")
            Return f
        End Function

        Public Function TransactionPrint(ByVal station As Integer, ByVal control As Integer) As Integer
            If control = POSPrinterConst.PTR_TP_TRANSACTION Then
                _transaction = New List(Of String)
            ElseIf control = POSPrinterConst.PTR_TP_NORMAL AndAlso _transaction IsNot Nothing Then
                Dim lines As List(Of String) = _transaction
                _transaction = Nothing
                WriteLines(lines)
            End If
            Return 0
        End Function

        ' Prints data; each LF ends a line.
        Public Function PrintNormal(ByVal station As Integer, ByVal data As String) As Integer
            Dim lines As New List(Of String)(If(data, "").Replace(vbCr, "").Split(ControlChars.Lf))
            If lines.Count > 0 AndAlso lines(lines.Count - 1) = "" Then lines.RemoveAt(lines.Count - 1)
            Output(lines)
            Return 0
        End Function

        Public Function CutPaper(ByVal percentage As Integer) As Integer
            Output(New String() {"---- cut ----"})
            Return 0
        End Function

        Private Sub Output(ByVal lines As IEnumerable(Of String))
            If _transaction IsNot Nothing Then
                _transaction.AddRange(lines)
            Else
                WriteLines(lines)
            End If
        End Sub

        Private Shared Sub WriteLines(ByVal lines As IEnumerable(Of String))
            File.AppendAllLines(OutputFile, lines, New UTF8Encoding(False))
        End Sub
    End Class

    ' Receipt layout on the OPOS printer: 42 characters per line (Thai vowel and tone marks take no column).
    ' Long texts wrap. shelf, underline, lot and expire do not change the text written.
    Public NotInheritable Class ReceiptPrintUtil
        Public Const LineWidth As Integer = 42

        Private Shared Function Printer(ByVal p As Object) As OPOSPrinter
            Return DirectCast(p, OPOSPrinter)
        End Function

        Private Shared Sub Send(ByVal p As Object, ByVal line As String)
            Printer(p).PrintNormal(POSPrinterConst.PTR_S_RECEIPT, line & vbLf)
        End Sub

        Private Shared Function CharWidth(ByVal ch As Char) As Integer
            Select Case Char.GetUnicodeCategory(ch)
                Case System.Globalization.UnicodeCategory.NonSpacingMark, System.Globalization.UnicodeCategory.EnclosingMark, System.Globalization.UnicodeCategory.Format
                    Return 0
                Case Else
                    Return 1
            End Select
        End Function

        Private Shared Function TextWidth(ByVal s As String) As Integer
            Dim w As Integer = 0
            For Each ch As Char In If(s, "")
                w += CharWidth(ch)
            Next
            Return w
        End Function

        ' Number of leading characters of s that fit in width columns.
        Private Shared Function FitLength(ByVal s As String, ByVal width As Integer) As Integer
            Dim w As Integer = 0
            For i As Integer = 0 To s.Length - 1
                w += CharWidth(s(i))
                If w > width Then Return i
            Next
            Return s.Length
        End Function

        Private Shared Function Wrap(ByVal text As String, ByVal width As Integer) As List(Of String)
            Dim lines As New List(Of String)
            Dim rest As String = If(text, "").Trim()
            If rest = "" Then lines.Add("")
            While rest <> ""
                Dim cut As Integer = Math.Max(1, FitLength(rest, width))
                If cut < rest.Length Then
                    Dim space As Integer = rest.LastIndexOf(" "c, cut)
                    If space > 0 Then cut = space
                End If
                lines.Add(rest.Substring(0, cut).TrimEnd())
                rest = rest.Substring(cut).TrimStart()
            End While
            Return lines
        End Function

        Private Shared Function PadR(ByVal s As String, ByVal width As Integer) As String
            s = If(s, "")
            s = s.Substring(0, FitLength(s, width))
            Return s & Space(Math.Max(0, width - TextWidth(s)))
        End Function

        Private Shared Function PadL(ByVal s As String, ByVal width As Integer) As String
            s = If(s, "")
            Return Space(Math.Max(0, width - TextWidth(s))) & s
        End Function

        Public Shared Sub SetPrintThaiFont(ByVal p As Object, ByVal cp As Integer)
            Printer(p).CharacterSet = cp
        End Sub

        Public Shared Sub PrintLeft(ByVal p As Object, ByVal text As String, ByVal cp As Integer, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            For Each line As String In Wrap(text, LineWidth)
                Send(p, line)
            Next
        End Sub

        Public Shared Sub PrintRight(ByVal p As Object, ByVal text As String, ByVal cp As Integer, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            For Each line As String In Wrap(text, LineWidth)
                Send(p, PadL(line, LineWidth))
            Next
        End Sub

        Public Shared Sub PrintInCenter(ByVal p As Object, ByVal text As String, ByVal cp As Integer, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            For Each line As String In Wrap(text, LineWidth)
                Send(p, Space((LineWidth - TextWidth(line)) \ 2) & line)
            Next
        End Sub

        Public Shared Sub PrintAcrossPage(ByVal p As Object, ByVal text As String, ByVal cp As Integer, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            PrintLeft(p, text, cp, shelf, underline, lot, expire)
        End Sub

        ' Name | amount (8) | total (10), wider when a figure needs it; a long name wraps, the figures stay on its first line.
        Public Shared Sub PrintIn3Column(ByVal p As Object, ByVal cp As Integer, ByVal l As String, ByVal c As String, ByVal r As String, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            Dim cw As Integer = Math.Max(8, TextWidth(c)), rw As Integer = Math.Max(10, TextWidth(r))
            Dim lw As Integer = Math.Max(1, LineWidth - cw - rw - 2)
            Dim names As List(Of String) = Wrap(l, lw)
            Send(p, PadR(names(0), lw) & " " & PadL(c, cw) & " " & PadL(r, rw))
            For i As Integer = 1 To names.Count - 1
                Send(p, names(i))
            Next
        End Sub

        ' Amount (5) | name | total (10), wider when a figure needs it; name continuation lines are indented under the name.
        Public Shared Sub PrintIn3ColumnAmountFirst(ByVal p As Object, ByVal cp As Integer, ByVal l As String, ByVal c As String, ByVal r As String, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            Dim aw As Integer = Math.Max(5, TextWidth(l)), rw As Integer = Math.Max(10, TextWidth(r))
            Dim nw As Integer = Math.Max(1, LineWidth - aw - rw - 2)
            Dim names As List(Of String) = Wrap(c, nw)
            Send(p, PadR(l, aw) & " " & PadR(names(0), nw) & " " & PadL(r, rw))
            For i As Integer = 1 To names.Count - 1
                Send(p, Space(aw + 1) & names(i))
            Next
        End Sub

        ' Amount l (5) | name | c (8) | r (9), wider when a figure needs it; name continuation lines are indented under the name.
        Public Shared Sub PrintIn4ColumnAmountFirst(ByVal p As Object, ByVal cp As Integer, ByVal name As String, ByVal l As String, ByVal c As String, ByVal r As String, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            Dim aw As Integer = Math.Max(5, TextWidth(l)), cw As Integer = Math.Max(8, TextWidth(c)), rw As Integer = Math.Max(9, TextWidth(r))
            Dim nw As Integer = Math.Max(1, LineWidth - aw - cw - rw - 3)
            Dim names As List(Of String) = Wrap(name, nw)
            Send(p, PadR(l, aw) & " " & PadR(names(0), nw) & " " & PadL(c, cw) & " " & PadL(r, rw))
            For i As Integer = 1 To names.Count - 1
                Send(p, Space(aw + 1) & names(i))
            Next
        End Sub

        ' Left text wrapped in the width the right text leaves; the right text ends the first line.
        Public Shared Sub PrintLeftRightAcrossPage(ByVal p As Object, ByVal cp As Integer, ByVal l As String, ByVal r As String, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            Dim rw As Integer = TextWidth(r)
            Dim lw As Integer = Math.Max(LineWidth - rw - 1, 10)
            Dim lines As List(Of String) = Wrap(l, lw)
            Send(p, PadR(lines(0), LineWidth - rw) & If(r, ""))
            For i As Integer = 1 To lines.Count - 1
                Send(p, lines(i))
            Next
        End Sub

        ' Left and right on one line; when they don't fit, the left text wraps and the right text follows on its own line.
        Public Shared Sub PrintLeftRight(ByVal p As Object, ByVal cp As Integer, ByVal l As String, ByVal r As String, ByVal shelf As Integer, ByVal underline As Boolean, ByVal lot As Boolean, ByVal expire As Boolean)
            Dim rw As Integer = TextWidth(r)
            If TextWidth(l) + 1 + rw <= LineWidth Then
                Send(p, PadR(l, LineWidth - rw) & If(r, ""))
            Else
                For Each line As String In Wrap(l, LineWidth)
                    Send(p, line)
                Next
                Send(p, PadL(r, LineWidth))
            End If
        End Sub

        Public Shared Sub FeedPrinterPaper(ByVal p As Object, ByVal lines As Integer)
            For i As Integer = 1 To lines
                Send(p, "")
            Next
        End Sub

        Public Shared Sub PrintDoubleDotLineAcrossPage(ByVal p As Object)
            Send(p, New String("="c, LineWidth))
        End Sub

        Public Shared Sub PrintDotLineAcrossPage(ByVal p As Object)
            Send(p, New String("-"c, LineWidth))
        End Sub

        ' The device's stored logo; the text stand-in shows it as a centred [LOGO] line.
        Public Shared Sub PrintBitmapLogo(ByVal p As Object)
            Send(p, Space((LineWidth - 6) \ 2) & "[LOGO]")
        End Sub

        Public Shared Sub FeedAndCutPaper(ByVal p As Object)
            FeedPrinterPaper(p, 3)
            Printer(p).CutPaper(100)
        End Sub
    End Class

End Namespace
