' Stands in for the POS maker's pRoMiSeUtil library (formatting, SQL-text and price helpers), which can't be had.
' Dates for SQL are quoted invariant-culture literals; receipt numbers are header & yyMM & 5-digit ID
' (reset type 1 = yearly numbering: header & yy & 6-digit ID).
Imports System.Globalization

Namespace pRoMiSeUtil

    Public NotInheritable Class pRoMiSeUtil

        Public Enum RoundTo As Integer
            RoundToSatang = 1
        End Enum

        Public Shared Function FormatDateForMySQL(ByVal value As Date) As String
            Return "'" & value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
        End Function

        Public Shared Function FormatDateTimeForMySQL(ByVal value As Date) As String
            Return "'" & value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>value in format, in the named culture (the invariant one when the name is unknown).</summary>
        Public Shared Function FormatDateTimeForDisplay(ByVal value As Date, ByVal format As String, ByVal cultureName As String) As String
            Dim culture As CultureInfo
            Try
                culture = CultureInfo.GetCultureInfo(If(cultureName, ""))
            Catch ex As CultureNotFoundException
                culture = CultureInfo.InvariantCulture
            End Try
            Return value.ToString(format, culture)
        End Function

        ''' <summary>Text for inside a quoted SQL literal: ' doubled, \ escaped, no quotes added.</summary>
        Public Shared Function ReplaceSuitableStringForSQL(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>
        ''' True when the table has the field: as a column (GetTableInfo's shape), or as a row of a field list
        ''' (column Field or COLUMN_NAME).
        ''' </summary>
        Public Shared Function HasFieldInDataTable(ByVal dt As DataTable, ByVal fieldName As String) As Boolean
            If dt Is Nothing OrElse fieldName Is Nothing Then Return False
            For Each listColumn As String In New String() {"Field", "COLUMN_NAME"}
                If dt.Rows.Count > 0 AndAlso dt.Columns.Contains(listColumn) Then
                    For Each row As DataRow In dt.Rows
                        If Not IsDBNull(row(listColumn)) AndAlso String.Equals(CStr(row(listColumn)), fieldName, StringComparison.OrdinalIgnoreCase) Then Return True
                    Next
                    Return False
                End If
            Next
            Return dt.Columns.Contains(fieldName)
        End Function

        ''' <summary>
        ''' The card/member number of a card swipe: track 1 (%B number ^ name ^ ...?) or track 2 (;number=...?).
        ''' extraText gets the rest of the track. Text without a start sentinel comes back trimmed.
        ''' </summary>
        Public Shared Function ExtractTextFromMagneticFormat(ByVal text As String, Optional ByVal readerProperty As Object = Nothing, Optional ByRef extraText As String = "") As String
            extraText = ""
            If text Is Nothing Then Return ""
            Dim track As String = text.Trim()
            If Not (track.StartsWith("%") OrElse track.StartsWith(";")) Then Return track
            Dim isTrack1 As Boolean = track.StartsWith("%")
            track = track.Substring(1)
            Dim endSentinel As Integer = track.IndexOf("?"c)
            If endSentinel >= 0 Then track = track.Substring(0, endSentinel)
            Dim separator As Char = If(isTrack1, "^"c, "="c)
            If isTrack1 AndAlso track.StartsWith("B") Then track = track.Substring(1)
            Dim cut As Integer = track.IndexOf(separator)
            If cut < 0 Then Return track
            extraText = track.Substring(cut + 1)
            Return track.Substring(0, cut)
        End Function

        Public Shared Function GetReceiptHeader(ByVal header As String, ByVal year As Integer, ByVal month As Integer, ByVal id As Integer) As String
            Return GetReceiptHeader(header, 0, year, month, id)
        End Function

        ''' <summary>Receipt number: header &amp; yyMM &amp; 5-digit ID; reset type 1 (yearly) gives header &amp; yy &amp; 6-digit ID.</summary>
        Public Shared Function GetReceiptHeader(ByVal header As String, ByVal resetType As Integer, ByVal year As Integer, ByVal month As Integer, ByVal id As Integer) As String
            Dim yy As String = (year Mod 100).ToString("00", CultureInfo.InvariantCulture)
            If resetType = 1 Then Return header & yy & id.ToString("000000", CultureInfo.InvariantCulture)
            Return header & yy & month.ToString("00", CultureInfo.InvariantCulture) & id.ToString("00000", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>VAT added on top of price.</summary>
        Public Shared Function CalculateProductVAT(ByVal price As Decimal, ByVal vatPercent As Decimal) As Decimal
            Return price * vatPercent / 100D
        End Function

        ''' <summary>The part of a VAT-inclusive price without VAT.</summary>
        Public Shared Function CalculateProductPriceExcludeVAT(ByVal price As Decimal, ByVal vatPercent As Decimal) As Decimal
            Return price * 100D / (100D + vatPercent)
        End Function

        ''' <summary>Rounds to digits decimals (the satang): roundType 1 up, 2 down, anything else to nearest (half away from zero).</summary>
        Public Shared Function RoundingPrice(ByVal value As Decimal, ByVal roundType As Integer, ByVal roundUnit As RoundTo, ByVal digits As Integer) As Decimal
            Dim factor As Decimal = CDec(Math.Pow(10, digits))
            Select Case roundType
                Case 1
                    Return Math.Ceiling(value * factor) / factor
                Case 2
                    Return Math.Floor(value * factor) / factor
                Case Else
                    Return Math.Round(value, digits, MidpointRounding.AwayFromZero)
            End Select
        End Function

        ''' <summary>Format mask with digits decimals, e.g. 2 gives "0.00".</summary>
        Public Shared Function GetDecimalPositionString(ByVal digits As Integer) As String
            If digits <= 0 Then Return "0"
            Return "0." & New String("0"c, digits)
        End Function

        Public Shared Function ConvertImageWidthFromPixelToMillimeter(ByVal img As System.Drawing.Image) As Single
            If img Is Nothing Then Return 0
            Dim dpi As Single = img.HorizontalResolution
            If dpi <= 0 Then dpi = 96
            Return CSng(img.Width / dpi * 25.4)
        End Function
    End Class

End Namespace

Namespace pRoMiSeUtil.PrintAndInventory
    Friend NotInheritable Class Placeholder
    End Class
End Namespace
