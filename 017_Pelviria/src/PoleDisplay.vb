''' <summary>
''' Drives a serially connected customer pole display when the configuration marks one as present.
''' The constructor opens the shared Rs232 port and sends the configured initialisation command.
''' Each output method then clears the display with a control code and writes fixed-width text sized
''' by the configured characters per line. Control strings are comma-separated decimal character
''' codes, sent as one character each. The output methods discard every exception, so a port that
''' failed to open raises no error from them. DisposeOf closes the port when the display is no
''' longer needed.
''' </summary>
Public Class PoleDisplay

    ''' <summary>
    ''' Stays Nothing when no pole is configured. If opening throws, the object is kept anyway.
    ''' </summary>
    Private moRS232 As Rs232

    ''' <summary>
    ''' A control string is a list of decimal character codes separated by commas. "12" sends the
    ''' single character with code 12.
    ''' </summary>
    Private ReadOnly ESCPOS_CLEAR_DISPLAY As String = "12"
    Private ReadOnly ESCPOS_OVERWRITE_MODE As String = "31,1"
    Private ReadOnly ESCPOS_CURSOR_HOME As String = "11"
    Private ReadOnly ESCPOS_CURSOR_BOTTOM As String = "31,66"

    Public Sub New()


        If IXTETOR.Config.EPOS.PolePresent Then
            Try
                moRS232 = New Rs232
                With moRS232
                    .Port = IXTETOR.Config.EPOS.PoleComPort
                    .BaudRate = 9600
                    .DataBit = 8
                    .StopBit = Rs232.DataStopBit.StopBit_1
                    .Parity = Rs232.DataParity.Parity_None
                    .Timeout = 500

                    .WorkingMode = Rs232.Mode.NonOverlapped

                    If Not moRS232.IsOpen Then
                        moRS232.Open()
                    End If


                    .Dtr = True
                    .Rts = True

                End With

                InitialisePole()
            Catch ex As Exception
                ' Any failure while configuring, opening or initialising ends here. The instance
                ' is still constructed, and later output methods still try to write.
                MessageBox.Show("Could not initialise pole display, please check that it is present, connected and powered." & vbCrLf & vbCrLf & ex.Message, "Pole Display Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Public Sub InitialisePole()

        ' Nothing is sent for a missing or empty command. A malformed command makes CInt throw,
        ' and outside the constructor nothing here catches it.
        If String.IsNullOrEmpty(IXTETOR.Config.EPOS.PoleInitCommand) = False Then
            WriteControlChars(IXTETOR.Config.EPOS.PoleInitCommand)
        End If

    End Sub

    Private Sub WriteControlChars(ControlString As String)
        ' "31,1" sends two characters, code 31 and then code 1. Every piece must parse as an
        ' integer.
        Dim Commands() As String = ControlString.Split(","c)

        For Each Com As String In Commands
            moRS232.Write(CStr(Chr(CInt(Com))))
        Next
    End Sub

    Public Sub SendText(Text As String, ClearDisplayFirst As Boolean)

        ' Null or empty text sends nothing, not even the clear code.
        If String.IsNullOrEmpty(Text) = False Then
            If IXTETOR.Config.EPOS.PolePresent Then
                Try
                    If ClearDisplayFirst Then
                        WriteControlChars(ESCPOS_CLEAR_DISPLAY)
                    End If
                    moRS232.Write(Text)
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    Public Sub DisplayWelcome()

        If IXTETOR.Config.EPOS.PolePresent Then
            Try
                WriteControlChars(ESCPOS_CLEAR_DISPLAY)
                moRS232.Write(IXTETOR.Config.EPOS.PoleWelcomeMessage)
            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Sub WriteLineAndTotal(Description As String,
                                 Price As Decimal,
                                 Total As Decimal)

        If IXTETOR.Config.EPOS.PolePresent Then
            Try
                Dim sDescription As String = String.Empty
                Dim sLine As String = String.Empty
                Dim lPerLine As Integer = IXTETOR.Config.EPOS.PoleCharactersPerLine
                ' Example: with 20 characters per line and Price 1234.5, the format gives
                ' "1,234.50". sPrice is the currency character plus that text, so lReserve is 9.
                Dim sPrice As String = Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) + Price.ToString("#,##0.00")
                Dim lReserve As Integer = sPrice.Length
                WriteControlChars(ESCPOS_CLEAR_DISPLAY)

                sDescription = Description
                ' If description is too long then cut it
                If sDescription.Length > (lPerLine - (lReserve + 1)) Then
                    sDescription = sDescription.Substring(0, lPerLine - (lReserve + 1))
                End If

                ' Padding to 11 and then appending the 9-character price makes the first line
                ' exactly 20 characters, with the price at its right end.
                sDescription = sDescription.PadRight(lPerLine - lReserve)
                sLine += sDescription
                sDescription = Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) + Price.ToString("#,##0.00")

                sLine += sDescription

                moRS232.Write(sLine)


                ' No line break is sent between the two writes. PadLeft right-aligns the total but
                ' does not truncate, so a longer total runs past lPerLine.
                sDescription = IXTETOR.Config.EPOS.PoleTotalText + Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) + Total.ToString("#,##0.00")

                sDescription = sDescription.PadLeft(lPerLine)


                moRS232.Write(sDescription)

            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Sub WriteAmountAndTotalDue(TotalAmount As Decimal,
                                      TotalDue As Decimal)

        If IXTETOR.Config.EPOS.PolePresent Then
            Try
                Dim sDescription As String = String.Empty
                Dim lPerLine As Integer = IXTETOR.Config.EPOS.PoleCharactersPerLine
                WriteControlChars(ESCPOS_CLEAR_DISPLAY)


                sDescription = IXTETOR.Config.EPOS.PoleTotalText + Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) + TotalAmount.ToString("#,##0.00")
                sDescription = sDescription.PadLeft(lPerLine)
                moRS232.Write(sDescription)

                sDescription = IXTETOR.Config.EPOS.PoleAmountDueText + Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) + TotalDue.ToString("#,##0.00")
                sDescription = sDescription.PadLeft(lPerLine)
                moRS232.Write(sDescription)

            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Sub DisplayChange(Change As Decimal)

        If IXTETOR.Config.EPOS.PolePresent Then
            Try
                Dim sDescription As String = String.Empty
                Dim lPerLine As Integer = IXTETOR.Config.EPOS.PoleCharactersPerLine

                WriteControlChars(ESCPOS_CLEAR_DISPLAY)
                ' A blank line of lPerLine spaces is written first, so the change text begins one
                ' full line width later.
                sDescription = ""
                sDescription = sDescription.PadLeft(lPerLine)
                moRS232.Write(sDescription)

                sDescription = IXTETOR.Config.EPOS.PoleChangeText & Chr(CInt(IXTETOR.Config.EPOS.PoleCurrencyChar)) & Change.ToString("#,##0.00")
                sDescription = sDescription.PadLeft(lPerLine)
                moRS232.Write(sDescription)
            Catch ex As Exception

            End Try
        End If


    End Sub

    Public Sub DisposeOf()

        Try
            If moRS232 IsNot Nothing Then
                ' Does nothing when no port was created or the port is already closed. Errors from
                ' closing are discarded.
                If moRS232.IsOpen Then moRS232.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
