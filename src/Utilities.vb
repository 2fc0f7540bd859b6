' Shared helpers for a Windows Forms program: format strings, input validators, lenient converters
' and formatters, record lookup, printing, COM release and sort comparers. ValidateInput builds on
' Check and Value. When one of its checks fails, it shows a message box captioned with the
' control's Tag and then focuses the control so the user can retype. Value turns non-numeric or
' non-date input into 0 or an empty Date? instead of throwing, and Formatted turns missing values
' into empty strings. Flags can therefore be written with Formatted.AsBoolean or AsHex and read
' back with Value.ToBoolean or HexToBitArray. Option Compare Text makes the comparison operators
' and Like in this file case-insensitive, including late-bound comparisons on Object values.
Option Compare Text

Public Class Formats
    '------ Formats
    'Currency
    Public Const CURRENCY As String = "$#,##0.00;($#,##0.00)" ' zero, positive, negative, null strings
    ''' <summary>
    ''' The sections run positive; negative; zero, and the third holds an empty quoted literal, so 0
    ''' formats as an empty string while 5 gives "$5.00" and -5 gives "($5.00)".
    ''' </summary>
    Public Const CURRENCY_BLANK_ZERO As String = "$#,##0.00;($#,##0.00);""""" ' zero, positive, negative, null strings
    Public Const CURRENCY_WHOLE As String = "$#,##0;($#,##0)"
    Public Const ACCOUNTING As String = "_($*#,##0.00_);_($*(#,##0.00)"
    'Numerics
    Public Const MONEY As String = "#,##0.00;-#,##0.00"
    ''' <summary>
    ''' Rounds to a whole number with thousands separators, so 1234.6 gives "1,235" and -1234.6
    ''' gives "-1,235".
    ''' </summary>
    Public Const MONEY_WHOLE As String = "#,##0;-#,##0"
    ''' <summary>
    ''' Positive values print bare, negatives in parentheses without the sign and zero as a dash,
    ''' rounded to whole numbers: 2.6 gives "3", -5 gives "(5)" and 0 gives "-".
    ''' </summary>
    Public Const NUMBER_DASH_ZERO As String = "0;(0);""-"""
    'Dates
    Public Const DATE_FULL As String = "MM/dd/yyyy"
    ''' <summary>
    ''' Unlike DATE_FULL, month and day carry no leading zeros here.
    ''' </summary>
    Public Const DATE_SHORT As String = "M/d/yyyy"
    Public Const DATE1 As String = "MM-dd-yyyy"
    Public Const DATE2 As String = "MMM-dd-yyyy"
    ''' <summary>
    ''' MMMM writes the full month name and MMM in DATE2 the abbreviated one, both from the current
    ''' culture.
    ''' </summary>
    Public Const DATE3 As String = "MMMM d, yyyy"
    Public Const DATE4 As String = "yyyy-MM-dd"
    Public Const DATE5 As String = "d-MMMM-yyyy"
    'Google Date Formats
    Public Const DATE_GSQUERY As String = "yyyy-MM-dd"
    'Times
    Public Const TIME_12HR As String = "h:mm tt"
    'Combination Date/Time
    Public Const DATE_TIME As String = "MM/dd/yyyy H:mm:ss"
    'iCAL
    Public Const iCalDATETIME As String = "yyyyMMddTHHmmss"
    ''' <summary>
    ''' iCal forms carry no separators; in iCalDATETIME the T is not a format specifier and is
    ''' copied literally, and HH is the 24-hour clock.
    ''' </summary>
    Public Const iCalDATE As String = "yyyyMMdd"
    'Miscellaneous
    Public Const ZIPCODE As String = "00000"
End Class

''' <summary>
''' Each validator returns True when the control passes and never throws for bad text, so callers
''' can chain them with AndAlso and stop at the first failing field.
''' </summary>
Public Class ValidateInput
    Public Shared Function IsDate(ByVal control As TextBox, Optional ByVal NoBlank As Boolean = False,
                                  Optional ByVal CheckFuture As Boolean = False,
                                  Optional ByVal CheckPast As Boolean = False) As Boolean
        Dim Pass As Boolean = True
        Dim minlen As Integer = 0

        ' TextLength is never below 0, so a minimum of -1 makes the length test always true and
        ' blank text then fails the date test; with the default 0, blank text skips both branches
        ' and passes.
        If NoBlank Then minlen = -1

        ' validate date whether blank OK
        With control
            If .TextLength > minlen And Not Information.IsDate(.Text) Then
                MsgBox("Please enter a valid date", , .Tag)
                Pass = False
            ElseIf Information.IsDate(.Text) Then
                If CheckFuture Then 'warn on date in future
                    ' The comparison includes the time of day, and a typed date with no time is
                    ' midnight, so today's date is never treated as future.
                    If CDate(.Text) > Now Then
                        If MsgBox(.Text & " is a future date. Is that OK?", MsgBoxStyle.YesNo, .Tag) <> MsgBoxResult.Yes Then
                            Pass = False
                        End If
                    End If
                End If
                If CheckPast Then 'warn on date in more than a year past
                    ' DateDiff counts day boundaries from the entered date up to now, so a date
                    ' 365 or more days back prompts. Both this prompt and the future prompt can
                    ' appear in turn, and answering No to either fails the check.
                    If DateDiff(DateInterval.Day, CDate(.Text), Now) >= 365 Then
                        If MsgBox(.Text & " is a year or more ago. Is that OK?", MsgBoxStyle.YesNo, .Tag) <> MsgBoxResult.Yes Then
                            Pass = False
                        End If
                    End If
                End If
            End If
            ' Selecting all the text after any failure lets the user overwrite the bad entry
            ' straight away.
            If Not Pass Then
                .Select()
                .SelectAll()
            End If
        End With

        Return Pass
    End Function

    ''' <summary>
    ''' Uses the same -1 minimum trick as IsDate, and Information.IsDate also accepts time-only
    ''' strings such as "9:30 PM".
    ''' </summary>
    Public Shared Function IsTime(ByVal control As TextBox, Optional ByVal NoBlank As Boolean = False) As Boolean
        ' validate time whether blank OK
        Dim minlen As Integer = IIf(NoBlank, -1, 0)

        With control
            If .TextLength > minlen And Not Information.IsDate(.Text) Then
                MsgBox("Please enter a valid time", , .Tag)
                .Select()
                .SelectAll()
                Return False
            End If
        End With

        Return True
    End Function

    Public Shared Function IsNumber(ByVal control As TextBox, _
        Optional ByVal MinLength As Integer = 0, _
        Optional ByVal PositiveOnly As Boolean = False) As Boolean

        With control
            ' Text shorter than MinLength fails. Text of length 0 then passes only when MinLength
            ' is 0, and any other text must be numeric. PositiveOnly still accepts zero because
            ' the test is >= 0: with MinLength 0, "" passes, "-3" fails and "0" passes.
            If .TextLength >= MinLength Then
                If .TextLength > 0 Then
                    If Check.IsNumber(.Text) Then
                        If PositiveOnly Then
                            If CSng(.Text) >= 0 Then
                                Return True
                            End If
                        Else
                            Return True
                        End If
                    End If
                Else
                    Return True
                End If
            End If

            MsgBox("Please enter a valid value", , .Tag)
            .Select()
            .SelectAll()
        End With

        Return False

    End Function

    ''' <summary>
    ''' Zero_Not_Allowed also fails blank text and zero, which ToDecimal reads as 0, with the same
    ''' message.
    ''' </summary>
    Public Shared Function IsNumber(ByVal control As TextBox, ByVal Mode As ValueModes, ByVal PositiveOnly As Boolean) As Boolean
        ' A nonzero value, or any value when zero is allowed, is checked with minimum length 0.
        ' Otherwise a minimum of Integer.MaxValue is one no text box length reaches, so the call
        ' always ends in the failure message.
        If Mode = ValueModes.Zero_Allowed OrElse Value.ToDecimal(control.Text) <> 0 Then Return IsNumber(control, 0, PositiveOnly)
        Return IsNumber(control, Integer.MaxValue, PositiveOnly)
    End Function

    Public Shared Function MeetsMinimum(ByVal control As TextBox, ByVal MinValue As Integer) As Boolean
        With control
            ' ToInteger turns non-numeric text into 0 and rounds halves to even, so with MinValue
            ' 3 the text "2.5" becomes 2 and fails, while blank text passes only when MinValue is
            ' 0 or less.
            If Value.ToInteger(.Text) < MinValue Then
                MsgBox("Please enter a value of at least " & MinValue, , .Tag)
                .Select()
                .SelectAll()
                Return False
            End If
        End With
        Return True
    End Function

    Public Shared Function IsNotBlank(ByVal control As TextBox) As Boolean

        With control
            ' Check.IsBlank trims before measuring, so text of only spaces fails here as well.
            If Check.IsBlank(.Text) Then
                MsgBox("Please enter a value", , .Tag)
                .Select()
                .SelectAll()
                Return False
            End If
        End With

        Return True
    End Function

    ''' <summary>
    ''' Tests the Text property rather than SelectedIndex, so in an editable combo box typed text
    ''' that matches no list item still passes.
    ''' </summary>
    Public Shared Function IsSelection(ByVal control As ComboBox) As Boolean
        With control
            If Check.IsBlank(.Text) Then
                MsgBox("Please select a value", , .Tag)
                ' On failure the selection is cleared and the list dropped open, so the user sees
                ' the choices at once.
                .SelectedIndex = -1
                .DroppedDown = True
                .Select()
                Return False
            End If
        End With

        Return True
    End Function

    Shared Function IsEmailAddress(ByVal control As TextBox) As Boolean
        With control
            If .TextLength > 0 And Not .Text Like "?*@?*.??*" Then
                MsgBox("Please enter a complete email address", , .Tag)
                .Select()
                .SelectAll()
                Return False
            End If
        End With
        Return True
    End Function

End Class

Public Class Check
    Public Shared Function IsBlank(ByVal expression As Object) As Boolean
        Dim IsEmpty As Boolean

        IsEmpty = IsNothing(expression)
        If Not IsEmpty Then
            ' Trim converts a non-string value to text first, so a value whose text is only spaces
            ' counts as blank, as does Nothing.
            IsEmpty = (Len(Trim(expression)) = 0)
            'Compare string length to know if string is empty.
        End If
        Return IsEmpty
    End Function
    Public Shared Function IsNotBlank(ByVal expression As Object) As Boolean
        Return Not Check.IsBlank(expression)
    End Function

    Public Shared Function IsNumber(ByVal expression As Object) As Boolean
        If expression Is Nothing Then Return False
        'This work normal if the value is not alphabetic. 
        'If the value is Boolean true or false, it convert
        'true to -1 meaning true and false to 0 meaning false.
        'Because that return true if the value are true/false.
        Dim Numeric As Boolean
        ' Boolean values count as numeric, as the comment above explains, so True and False both
        ' return True here.
        Numeric = IsNumeric(expression) '
        If Not Numeric Then
            'change expression to string and compare it against zero
            Numeric = (CStr(expression) = "0")
        End If
        Return Numeric
    End Function

    ''' <summary>
    ''' Returns True only when no bit is set; an array with zero entries also returns True because
    ''' the loop never runs.
    ''' </summary>
    Public Shared Function IsEmpty(ByVal bits As System.Collections.BitArray) As Boolean

        For Each bit As Boolean In bits
            If bit Then Return False
        Next

        Return True

    End Function

    Public Shared Function DateWithinRange(ByVal testdate As Date, ByVal startdate As Date?, ByVal enddate As Date?) As Boolean
        ' based on underlying Date types to avoid comparison problems
        If startdate.HasValue AndAlso testdate.Date < startdate.Value.Date Then Return False
        ' Only the date parts are compared and both bounds are inclusive, so a test time late on
        ' the end date is still in range; a bound without a value leaves that side open.
        If enddate.HasValue AndAlso testdate.Date > enddate.Value.Date Then Return False
        Return True
    End Function

    Public Shared Function DateIsEarlier(ByVal testdate As Date?, ByVal enddate As Date?) As Boolean
        ' based on underlying Date types to avoid comparison problems
        If Not enddate.HasValue Then Return False ' no end date can't be earlier
        If Not testdate.HasValue Then Return True ' no start date 'earlier' than any end date
        ' The comparison is strict, so two values on the same calendar day return False whatever
        ' their times.
        Return (CDate(testdate).Date < enddate.Value.Date)
    End Function

End Class

Public Class Value
    ''' <summary>
    ''' Non-numeric input and Nothing both give 0 instead of an exception, so a caller cannot tell 0
    ''' from unreadable text.
    ''' </summary>
    Public Shared Function ToDecimal(ByVal expression As Object) As Decimal
        If IsNumeric(expression) Then
            Return CDec(expression)
        End If
        Return 0D
    End Function

    Public Shared Function ToLong(ByVal expression As Object) As Long
        If IsNumeric(expression) Then
            ' CLng rounds halves to the nearest even number, so "2.5" gives 2 and "3.5" gives 4;
            ' CInt in ToInteger rounds the same way.
            ToLong = CLng(expression)
        Else
            ToLong = 0
        End If
    End Function

    Public Shared Function ToInteger(ByVal expression As Object) As Integer
        If IsNumeric(expression) Then
            Return CInt(expression)
        End If
        Return 0
    End Function

    Public Shared Function ToSingle(ByVal expression As Object) As Single
        If IsNumeric(expression) Then
            Return CSng(expression)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' A non-date returns a Date? with no value rather than a default date, which lets callers such
    ''' as ListViewDateComparer tell missing dates apart.
    ''' </summary>
    Public Shared Function ToDate(ByVal expression As Object) As Date?
        If IsDate(expression) Then
            Return CDate(expression)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ToBoolean(ByVal expression As String) As Boolean
        ' Any non-empty string reads as True, including "N" or "False"; this pairs with
        ' Formatted.AsBoolean, which writes "Y" or "". Nothing has length 0 and reads as False.
        Return Not (Len(expression) = 0)
    End Function

    Public Shared Function To_String(expression As Object) As String
        If expression IsNot Nothing Then
            Return CStr(expression)
        Else
            Return ""
        End If
    End Function

    Public Shared Function MultilineStringWIN(ByVal expression As String) As String
        ' convert multiline output to Windows format for display
        Dim line As String
        If IsNothing(expression) Then Return ""
        line = expression
        ' Text is converted only when it has line feeds and no carriage return anywhere, so "a" &
        ' vbLf & "b" becomes "a" & vbCrLf & "b", while text already holding any CR is returned
        ' unchanged.
        If line.Contains(vbLf) AndAlso Not line.Contains(vbCr) Then
            ' convert to Windows format
            Return line.Replace(vbLf, vbCrLf)
        End If
        Return expression
    End Function

    Public Shared Function HexToBitArray(ByVal expression As Object) As System.Collections.BitArray

        'convert hex string to bit array
        Dim hex As String
        Dim bits() As Byte
        ' Blank input yields 64 clear bits, the same width a parsed Int64 gives, so callers always
        ' receive 64 bits.
        If Check.IsBlank(expression) Then Return New BitArray(64)
        hex = CStr(expression)
        ' A value starting with Y or n is read as one flag per character. The string is reversed
        ' so the first flag becomes the lowest bit: "Yn" becomes "10", reversed "01", binary 1,
        ' hex "1", so only bit 0 is set.
        If Left(hex, 1) = "Y" Or Left(hex, 1) = "n" Then
            ' old boolean version -- convert Y/n flags to hex
            hex = Convert.ToString(Convert.ToInt64(StrReverse(Replace(Replace(CStr(expression), "Y", "1"), "n", "0")), 2), 16)
        End If
        ' GetBytes returns the eight bytes of the Int64 least significant first, and BitArray
        ' numbers bits from the first byte's lowest bit, so bit i of the array is bit i of the
        ' number.
        bits = BitConverter.GetBytes( _
            Convert.ToInt64(hex, 16))

        Return New BitArray(bits)

    End Function

    Public Shared Function LegalFileName(ByVal expression As String) As String
        ' replace illegal file name characters
        Dim result As String = expression
        ' Each invalid character is deleted rather than replaced; on Windows "a:b.txt" becomes
        ' "ab.txt". The invalid set comes from the platform running the program.
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars
            result = Replace(result, c, "")
        Next
        Return result

    End Function

End Class

Public Class Formatted
    Public Shared Function AsDate(ByVal expression As Date?) As String
        If expression.HasValue Then
            Return Format(expression, Formats.DATE_FULL)
        Else
            Return ""
        End If
    End Function
    Public Shared Function AsDateShort(ByVal expression As Date?) As String
        If expression.HasValue Then
            Return Format(expression, Formats.DATE_SHORT)
        Else
            Return ""
        End If
    End Function
    Public Shared Function AsDateTime(ByVal expression As Date?) As String
        If expression.HasValue Then
            Return Format(expression, Formats.DATE_TIME)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsNumberBz(ByVal expression As Object) As String
        ' blank filler
        If IsNumeric(expression) AndAlso expression <> 0 Then
            Return CStr(expression)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsNumberDz(ByVal expression As Object) As String
        ' dash filler
        If IsNumeric(expression) Then
            ' Unlike AsNumberBz, zero prints as a dash here, and values are rounded to whole
            ' numbers by the format.
            Return Format(expression, Formats.NUMBER_DASH_ZERO)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsCurrency(ByVal expression As Object) As String
        If IsNumeric(expression) Then
            Return Format(expression, Formats.CURRENCY)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsCurrencyBz(ByVal expression As Object) As String
        If IsNumeric(expression) Then
            Return Format(expression, Formats.CURRENCY_BLANK_ZERO)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsCurrencyWhole(ByVal expression As Object) As String
        If IsNumeric(expression) Then
            Return Format(expression, Formats.CURRENCY_WHOLE)
        Else
            Return ""
        End If
    End Function

    Public Shared Function AsBoolean(ByVal expression As Boolean) As String
        ' Writes "Y" for True and an empty string for False, the form Value.ToBoolean reads back.
        Return IIf(expression, "Y", "").ToString
    End Function

    Public Shared Function AsHex(ByVal bits As System.Collections.BitArray) As String
        ' convert key bits to hex string value
        Dim bitstring As String = ""
        ' Bits are written from the highest index down, so the string is binary with bit 0 last.
        ' The array can hold at most 64 bits for Convert.ToInt64 to accept it.
        For b As Integer = bits.Count - 1 To 0 Step -1
            bitstring &= IIf(bits(b), "1", "0").ToString
        Next
        ' With all 64 bits and the top bit set, the number is negative, and Convert.ToString
        ' writes it as 16 two's-complement hex digits, which HexToBitArray parses back to the same
        ' bits.
        Dim decvalue As Int64 = Convert.ToInt64(bitstring, 2)
        ' An all-clear array returns an empty string, which HexToBitArray reads back as 64 clear
        ' bits.
        If decvalue <> 0 Then
            Return Convert.ToString(decvalue, 16)
        Else
            Return "" ' empty field if no value to convert
        End If
    End Function
End Class

Public Class Utilities
    ''' <summary>
    ''' This class hides iTextSharp.text.Utilities where both are imported, so it passes the call on.
    ''' </summary>
    Public Shared Function InchesToPoints(ByVal inches As Single) As Single
        ' The iTextSharp helper converts to PDF points, 72 per inch.
        Return iTextSharp.text.Utilities.InchesToPoints(inches)
    End Function

    Public Shared Function AskToSaveChanges(ByVal caption As String) As Boolean
        ' Only a Yes answer returns True; closing the box any other way counts as No.
        Return MsgBox("Save your changes?", MsgBoxStyle.YesNo, caption) = MsgBoxResult.Yes
    End Function

    Public Shared Function max(ByVal val1 As Object, ByVal val2 As Object) As Object
        ' The comparison is late-bound on Object values, and on a tie the second argument is
        ' returned; min below does the same.
        If val1 > val2 Then Return val1
        Return val2
    End Function

    Public Shared Function min(ByVal val1 As Object, ByVal val2 As Object) As Object
        If val1 < val2 Then Return val1
        Return val2
    End Function

    ''' <summary>
    ''' The first character of the ID selects the organization or the household database,
    ''' case-insensitively under Option Compare Text. An ID found in neither returns Nothing.
    ''' </summary>
    Overloads Shared Function GetRecord(ByVal RecordID As String) As Object
        ' given record ID, return record if found, or "Nothing"
        If Left(RecordID, 1) = My.Resources.frmOrganization Then
            ' organization
            If Databases.Organizations.RecordExists(RecordID) Then
                Return Databases.Organizations(RecordID)
            End If
        Else
            ' household
            If Databases.Households.RecordExists(RecordID) Then
                Return Databases.Households.Record(RecordID)
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The record ID selects the database as in the other overload. For a household, a blank
    ''' SubRecordID returns the household itself. Otherwise the individual is taken from that
    ''' household's Congregants, or, failing that, from a search across all households. If the
    ''' household itself is missing, the individual is never looked up.
    ''' </summary>
    Overloads Shared Function GetRecord(ByVal BT As objBaseTransaction) As Object
        ' given subset of transaction, return degenerate record or subrecord if found, else "Nothing"
        Dim Household As objHousehold
        Dim Congregant As objIndividual
        With BT
            If Left(.RecordID, 1) = My.Resources.frmOrganization Then
                ' organization
                If Databases.Organizations.RecordExists(.RecordID) Then
                    Return Databases.Organizations(.RecordID)
                End If
            Else
                ' household
                If Databases.Households.RecordExists(.RecordID) Then
                    Household = Databases.Households.Records(.RecordID)
                    With Household
                        ' return individual if subrecord key and in household or found in search
                        If Check.IsBlank(BT.SubRecordID) Then
                            ' return Household if individual ID is blank
                            Return Databases.Households.Record(.RecordID)
                        ElseIf .Congregants.Contains(BT.SubRecordID) Then
                            ' individual is in this household
                            Return .Congregants(BT.SubRecordID)
                        Else
                            ' look for individual across all households
                            Congregant = Databases.Households.GetIndividual(BT.SubRecordID)
                            If Congregant IsNot Nothing Then Return Congregant
                        End If
                    End With
                End If
            End If
        End With
        Return Nothing
    End Function

    Public Shared Function GetRecordName(ByVal BT As objBaseTransaction) As String
        ' given subset of transaction, return degenerate record name if found
        Dim Record As objDonorEntity = GetRecord(BT)
        With BT
            If Record IsNot Nothing Then
                Return Record.RecordName
            End If
            ' An unresolved record falls back to its bracketed trimmed IDs, as "[id]" or
            ' "[id/sub]", so a missing record still shows something readable.
            If Check.IsBlank(BT.SubRecordID) Then
                Return "[" & Trim(BT.RecordID) & "]"
            Else
                Return "[" & Trim(BT.RecordID) & "/" & Trim(BT.SubRecordID) & "]"
            End If
        End With
    End Function

    Public Shared Function MailingLabel(ByVal Donor As objDonorEntity) As String
        ' Get complete name and mailing address for label
        With Donor
            ' Lines are joined with a bare line feed; MultilineStringWIN converts such text for
            ' Windows display. A record that is not a base record takes its address from the
            ' household with the same RecordID.
            If .IsBaseRecord Then
                Return .AddresseeName & vbLf & .MailingAddress
            Else
                Return .AddresseeName & vbLf & Databases.Households.Record(.RecordID).MailingAddress
            End If
        End With
    End Function

    Public Shared Function VersionID() As String
        ' Late-bound: Mono has no ClickOnce deployment type, and a method naming it does not load there.
        With CObj(My.Application)
            ' A network-deployed copy reports its deployment version, and any other copy reports
            ' the assembly version.
            If .IsNetworkDeployed Then
                Return .Deployment.CurrentVersion.ToString
            End If
            Return .Info.Version.ToString
        End With
    End Function
    Public Shared Function WindowsVersion() As Decimal
        ' return Windows version as decimal
        Try
            With Environment.OSVersion.Version
                ' Minor is divided by 10, so version 6.1 gives 6.1 and 10.0 gives 10. Any failure
                ' reading the version returns 0.
                Return CDec(.Major + .Minor / 10)
            End With
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Class

Public Class Print
    Public Shared Function SelectPrinter(ByVal caption As String) As String
        ' Get list of available printers
        Dim CurrentPrinter As String
        Dim Selection As FormSelectList
        Dim PrinterIndex As Integer
        Dim PrinterName As String
        ' The default PrinterSettings names the system default printer, which becomes both the
        ' preselected item and the result if the user picks nothing.
        With New System.Drawing.Printing.PrinterSettings
            CurrentPrinter = .PrinterName
        End With
        Selection = New FormSelectList(caption, _
            "Select printer", SelectButtons.OK, "")

        Using Selection
            With Selection
                With .SelectList
                    ' Update field in form with new list
                    For Each PrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        .Items.Add(PrinterName)
                    Next
                    ' preset to current selection, if any
                    PrinterIndex = .Items.IndexOf(CurrentPrinter)
                    If PrinterIndex >= 0 Then
                        .SetItemChecked(PrinterIndex, True)
                        .TopIndex = PrinterIndex
                    End If
                End With

                ' The dialog's return value is not examined; the selection is read from the list
                ' whatever button closed it.
                .ShowDialog()

                ' The result is the item selected when the dialog closes, else the checked item.
                If .SelectList.SelectedItem IsNot Nothing Then
                    CurrentPrinter = .SelectList.SelectedItem.ToString
                ElseIf .SelectList.CheckedItems.Count > 0 Then
                    CurrentPrinter = .SelectList.CheckedItems(0).ToString
                End If
            End With
        End Using

        ' The form was disposed by the Using block, but the printer name had already been copied
        ' into CurrentPrinter.
        Return CurrentPrinter

    End Function
    Public Shared Sub PrintScreen(ByVal FormToPrint As Form)
        ' select a printer and print the given form.
        Using PrintDialog1 As New PrintDialog()
            ' Printing to file is disabled, so only a physical or installed printer can be chosen.
            PrintDialog1.UseEXDialog = True
            PrintDialog1.AllowPrintToFile = False
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    Dim PrintForm1 As New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm()
                    PrintForm1.PrinterSettings = PrintDialog1.PrinterSettings
                    PrintForm1.PrintAction = Printing.PrintAction.PrintToPrinter
                    ' The form is brought forward and repainted before the capture so that the
                    ' printed client area shows its current contents.
                    FormToPrint.Activate()
                    FormToPrint.Refresh()
                    PrintForm1.Print(FormToPrint, Microsoft.VisualBasic.PowerPacks.Printing.PrintForm.PrintOption.CompatibleModeClientAreaOnly)
                Catch ex As Exception
                    ' Print errors are logged and shown to the user rather than passed to the
                    ' caller.
                    ExceptionHandling.Log(ex, "Print.PrintScreen")
                    MsgBox(ex.Message, , "Print Error")
                End Try
            End If
        End Using

    End Sub

End Class

Public Class Interop
    ' Interop helper routines
    Public Shared Sub ReleaseInteropObject(Of TComType)(ByRef rcw As TComType)
        ' The caller's reference is copied and cleared before the release, so the caller's
        ' variable no longer points at the released object. A Nothing reference makes the call do
        ' nothing.
        Dim x As TComType = rcw
        If x IsNot Nothing Then
            rcw = Nothing
            Runtime.InteropServices.Marshal.FinalReleaseComObject(x)
        End If
    End Sub

End Class

Public Class ListViewDateComparer
    Implements IComparer

    ''' <summary>
    ''' Rows are sorted on the first column's text read as a date. Rows without a readable date come
    ''' first, then the newest down to the oldest; two undated rows compare equal.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare

        ' Compare interval dates for sorting in reverse date order (earlier at bottom)
        Dim xdate As Date? = Value.ToDate(CType(x, ListViewItem).SubItems(0).Text)
        Dim ydate As Date? = Value.ToDate(CType(y, ListViewItem).SubItems(0).Text)

        ' null dates go to the top
        If Not xdate.HasValue Then Return CInt(IIf(ydate.HasValue, -1, 0))
        If Not ydate.HasValue Then Return CInt(IIf(xdate.HasValue, 1, 0))

        ' Returning 1 when x is earlier puts x after y, which gives the descending order.
        If CDate(xdate).Date < CDate(ydate).Date Then Return 1
        If CDate(xdate).Date > CDate(ydate).Date Then Return -1
        Return 0
    End Function

End Class

Public Class ArraySortComparer
    Implements IComparer
    ' for comparing two numbers
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare
        ' Comparison is late-bound on Object values and ascending: for numbers 2 and 10 it returns
        ' -1.
        If x < y Then Return -1
        If x > y Then Return 1
        Return 0
    End Function
End Class

Public Class ArrayFieldSortComparer
    Implements IComparer

    ' performs a multiple field compare
    Private SortFields() As Integer
    ''' <summary>
    ''' A single flag applies to every sort field; there is no per-field direction.
    ''' </summary>
    Private Reverse As Boolean = False
    Private AsDates As Boolean = False

    ''' <summary>
    ''' fields lists the element indexes to compare, in priority order. For example {2, 0} compares
    ''' element 2, then element 0 on a tie. Reverse applies to every field. With AsDates, two
    ''' elements that both hold a date as text compare as dates.
    ''' </summary>
    Public Sub New(ByVal fields() As Integer, Optional ByVal Reverse As Boolean = False, Optional ByVal AsDates As Boolean = False)
        ' constructor
        Me.SortFields = fields
        Me.Reverse = Reverse
        Me.AsDates = AsDates
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare
        ' compare arrays is the order given by fields array as specified
        Dim col As Integer = 0
        ' Fields are tried in the order given, and the first that differs decides the result. An
        ' empty fields array returns 0, so every pair compares equal.
        For col = 0 To UBound(SortFields)
            Dim a As Object = x(SortFields(col)), b As Object = y(SortFields(col))
            ' Only when both values parse as dates are they compared as dates. Otherwise text is
            ' compared character by character and case-insensitively, so date text such as
            ' "10/..." would sort before "9/...".
            If AsDates AndAlso IsDate(a) AndAlso IsDate(b) Then a = CDate(a) : b = CDate(b)
            If a < b Then
                ' With Reverse the sign is flipped, so larger values come first.
                Return CInt(IIf(Reverse, 1, -1))
            End If
            If a > b Then
                Return CInt(IIf(Reverse, -1, 1))
            End If
        Next
        Return 0
    End Function
End Class
