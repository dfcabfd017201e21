Imports System.IO
''' <summary>
''' Reversible character-by-character XOR cipher that stores ciphertext as a string of two-digit
''' hexadecimal pairs; XOREncryption and XORDecryption must be called with the same key for a round
''' trip.
''' </summary>
Public Class Encryption

    'XOR encryption/decryption algorithm. Decryption works only with same key
    Public Function XORDecryption(ByVal CodeKey As String, ByVal DataIn As String) As String
        ' Reverses XOREncryption. DataIn is read as consecutive two-character hex pairs, and each
        ' decoded byte is XORed with the same key character that encryption used at that position.
        Dim i As Integer, KeyChar As Integer
        Dim CharIn As Long
        Dim DataOut As String
        DataOut = ""
        Try
            ' One output character per hex pair. For example, "03" with key "AB": CharIn = 1 picks
            ' key position 1 Mod 2 + 1 = 2 ('B', 66), and 3 Xor 66 = 65, which gives "A".
            For CharIn = 1 To Len(DataIn) / 2
                'Get one byte from text
                i = Val("&H" & Mid(DataIn, 2 * CharIn - 1, 2))

                'Get one byte from the key, repeat to end of input text
                KeyChar = Asc(Mid(CodeKey, CharIn Mod Len(CodeKey) + 1, 1))

                'XOR the text byte with the key byte
                DataOut = DataOut & Chr(i Xor KeyChar)
            Next CharIn
        Catch
        End Try
        ' Any exception inside the loop is swallowed, so the caller gets whatever characters were
        ' decoded before it occurred, possibly an empty string.
        XORDecryption = DataOut
    End Function

    ''' <summary>
    ''' Produces one two-digit hex pair per input character. Decryption depends on that fixed width,
    ''' so the round trip holds only while every XOR result is below 256.
    ''' </summary>
    Public Function XOREncryption(ByVal CodeKey As String, ByVal DataIn As String) As String
        Dim i As Integer, KeyChar As Integer
        Dim CharIn As Long
        Dim DataOut As String
        DataOut = ""
        Dim tempint As Integer
        Dim tempstr As String
        Try
            ' Key characters cycle from position CharIn Mod Len(CodeKey) + 1. With a key of length
            ' 3, positions run 2, 3, 1, 2, ..., so encryption and decryption must share this exact
            ' indexing.
            For CharIn = 1 To Len(DataIn)
                'get one byte from the text. Point i to it.
                i = Asc(Mid(DataIn, CharIn, 1))

                'Get one byte from the key. KeyChar points to it. Repeat keys until end of text
                KeyChar = Asc(Mid(CodeKey, CharIn Mod Len(CodeKey) + 1, 1))

                'XOR the  text byte with the key byte
                tempint = i Xor KeyChar
                ' Hex gives no leading zero. For example, 'A' (65) Xor 'B' (66) = 3 becomes "3",
                ' and the next line pads it to "03" so every character occupies exactly two
                ' digits.
                tempstr = Hex(tempint)
                If Len(tempstr) = 1 Then tempstr = "0" + tempstr
                DataOut = DataOut & tempstr
            Next CharIn
        Catch
        End Try
        ' As in decryption, a failure part-way through leaves a truncated result rather than
        ' raising an error.
        XOREncryption = DataOut
    End Function
End Class


''' <summary>
''' Exports a voting session's per-question statistics and per-keypad answers, first as an Excel
''' workbook and, if that fails, as a tab-separated text file with a .csv extension.
''' </summary>
Public Class ExcelReport

    ''' <summary>
    ''' Reads VotingObj's questions and keypads and sets VotingObj.IsSaved. Any exception while
    ''' building or saving the workbook falls through to the outer Catch, which writes the same
    ''' layout as text.
    ''' </summary>
    Public Sub Generate(ByRef VotingObj As VotingResults, ByVal Filename As String)
        ' The current cursor is captured so that it can be restored after either the workbook path
        ' or the text fallback finishes.
        Dim OldCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Cursor.Show()
            'NEW EXCEL REPORT AS OF 2009-07-24
            Dim Book As NativeExcel.IWorkbook
            Dim Sheet As NativeExcel.IWorksheet
            Dim i, k As Integer 'counter variables

            ' Sheet layout: header rows 1 to 3; the answer table at rows 6 to 18; summary rows 21
            ' to 25; per-keypad rows from 29. Question i uses columns 4 + 2i and 5 + 2i, so
            ' question 2 uses columns 8 and 9.
            Book = NativeExcel.Factory.CreateWorkbook()
            Sheet = Book.Worksheets.Add()
            Sheet.Name = "Data"
            'CREATE HEADER FOR TABLE OF ANSWERS (summary includes this too)
            Sheet.Cells(1, 1).Value = "Results from Brinofen"
            Sheet.Cells(2, 1).Value = "Date:"
            ' "D" and "T" are the long date and long time format patterns.
            Sheet.Cells(2, 2).Value = Format(Now(), "D")
            Sheet.Cells(3, 1).Value = "Time:"
            Sheet.Cells(3, 2).Value = Format(Now(), "T")
            Sheet.Cells(6, 1).Value = "Table of answers"
            Sheet.Cells(6, 3).Value = "Presentation:"
            ' Only every other column is written here. The column to the right of each question is
            ' reserved for counts and statistics.
            For i = 0 To VotingObj.TotalQuestions - 1
                Sheet.Cells(6, 4 + 2 * i).Value = VotingObj.KeypadQuestion(i).PresentationName
            Next i

            Sheet.Cells(7, 3).Value = "Slide ID:"
            For i = 0 To VotingObj.TotalQuestions - 1
                Sheet.Cells(7, 4 + 2 * i).Value = VotingObj.KeypadQuestion(i).SlideID
            Next i

            Sheet.Cells(8, 3).Value = "Question:"
            For i = 0 To VotingObj.TotalQuestions - 1
                Sheet.Cells(8, 4 + 2 * i).Value = VotingObj.KeypadQuestion(i).Question
                Sheet.Cells(8, 5 + 2 * i).Value = "Count"
            Next i

            'PRINT ALTERNATIVES TO THE EXCEL SHEET
            For k = 1 To 10
                ' Alternatives 1 to 10 are labelled with a letter and a number, for example k = 1
                ' gives "A/1" and k = 10 gives "J/10", on rows 9 to 18.
                Sheet.Cells(8 + k, 3).Value = Chr(64 + k) & "/" & Format(k, "0")
                For i = 0 To VotingObj.TotalQuestions - 1
                    Sheet.Cells(8 + k, 4 + 2 * i).Value = VotingObj.KeypadQuestion(i).AlternativeAnswers(k)

                    ' Counts are shown only for alternatives up to the question's MaxKey. Higher
                    ' rows keep the alternative text but get an empty count cell.
                    If k <= VotingObj.KeypadQuestion(i).MaxKey Then
                        Sheet.Cells(8 + k, 5 + 2 * i).Value = VotingObj.KeypadQuestion(i).NA(k)
                    Else
                        Sheet.Cells(8 + k, 5 + 2 * i).Value = ""
                    End If
                Next i
            Next k

            'SUMMARY STATISTICS
            Sheet.Cells(21, 1).Value = "Summary statistics"
            ' Summary values go into the count column (5 + 2i), directly under the "Count"
            ' heading.
            Sheet.Cells(21, 3).Value = "Total answers"
            For i = 0 To VotingObj.TotalQuestions - 1
                Sheet.Cells(21, 5 + 2 * i).Value = VotingObj.KeypadQuestion(i).NR
            Next i

            'AVERAGE
            Dim Average As Single 'mean value of answers
            Dim Temp As Single 'temporary variable

            Sheet.Cells(22, 3).Value = "Average"
            ' The average is the count-weighted mean of alternative numbers. Questions with NR
            ' below 1 are skipped, which also avoids dividing by zero.
            For i = 0 To VotingObj.TotalQuestions - 1
                If VotingObj.KeypadQuestion(i).NR >= 1 Then
                    Temp = 0
                    For k = 1 To 10
                        Temp = Temp + k * VotingObj.KeypadQuestion(i).NA(k)
                    Next k
                    ' Example: NA(1) = 2, NA(3) = 1 and NR = 3 give (1*2 + 3*1) / 3 = 1.67.
                    Average = Temp / VotingObj.KeypadQuestion(i).NR
                    Sheet.Cells(22, 5 + 2 * i).Value = Average
                    Sheet.Cells(22, 5 + 2 * i).NumberFormat = "0.00"

                End If
            Next i

            'STANDARD DEVIATION
            Sheet.Cells(23, 3).Value = "Standard deviation"
            For i = 0 To VotingObj.TotalQuestions - 1
                ' The sample standard deviation divides by NR - 1, so it needs at least two
                ' answers. The mean is recomputed here because Average may still hold another
                ' question's value.
                If VotingObj.KeypadQuestion(i).NR >= 2 Then
                    'Fetch the mean value of the answers
                    Temp = 0
                    For k = 1 To 10
                        Temp = Temp + k * VotingObj.KeypadQuestion(i).NA(k)
                    Next k
                    Average = Temp / VotingObj.KeypadQuestion(i).NR
                    'Deviation from average
                    Temp = 0
                    For k = 1 To 10
                        Temp = Temp + (Average - k) * (Average - k) * VotingObj.KeypadQuestion(i).NA(k)
                    Next k
                    ' Continuing the example with mean 1.667: (0.667² * 2 + 1.333² * 1) / 2 =
                    ' 1.333, and its square root is 1.15.
                    Sheet.Cells(23, 5 + 2 * i).Value = Math.Sqrt(Temp / (VotingObj.KeypadQuestion(i).NR - 1))
                    Sheet.Cells(23, 5 + 2 * i).NumberFormat = "0.00"
                End If
            Next i

            'NUMBER OF CORRECT ANSWERS
            Sheet.Cells(24, 3).Value = "Nr of correct answers"
            For i = 0 To VotingObj.TotalQuestions - 1
                If VotingObj.KeypadQuestion(i).HasCorrectAnswer Then
                    ' CorrectAnswer serves as an index into NA, so the count shown is the number
                    ' of votes for that alternative.
                    Sheet.Cells(24, 5 + 2 * i).Value = VotingObj.KeypadQuestion(i).NA(VotingObj.KeypadQuestion(i).CorrectAnswer)
                Else
                    Sheet.Cells(24, 5 + 2 * i).Value = "N/A"
                End If
            Next i

            'CORRECT ANSWER (if predefined)
            Sheet.Cells(25, 3).Value = "Correct answer(s)"
            For i = 0 To VotingObj.TotalQuestions - 1
                If VotingObj.KeypadQuestion(i).HasCorrectAnswer Then
                    Sheet.Cells(25, 5 + 2 * i).Value = VotingObj.KeypadQuestion(i).CorrectAnswer
                Else
                    Sheet.Cells(25, 5 + 2 * i).Value = "N/A"
                End If
            Next i

            'INDIVIDUAL ANSWER TABLE HEADER
            Sheet.Cells(28, 1).Value = "Keypad ID"
            Sheet.Cells(28, 2).Value = "Name"
            Sheet.Cells(28, 3).Value = "Score"
            Sheet.Cells(28, 4).Value = "Total time"
            ' Each question gets an Answer column and a Time column, starting at column 5. This is
            ' offset by one from the question headers above, which start at column 4.
            For i = 0 To VotingObj.TotalQuestions - 1
                Sheet.Cells(28, 5 + 2 * i).Value = "Q" & Format(i + 1, "0") & "-Answer"
                Sheet.Cells(28, 6 + 2 * i).Value = "Q" & Format(i + 1, "0") & "-Time"
            Next i

            'INDIVIDUAL ANSWER TABLE
            For k = 0 To VotingObj.ActiveKeypads - 1
                ' Rows start at 29, one for each of the first ActiveKeypads keypads.
                Sheet.Cells(29 + k, 1).Value = VotingObj.Keypad(k).KeypadID
                Sheet.Cells(29 + k, 2).Value = VotingObj.Keypad(k).Name
                Sheet.Cells(29 + k, 3).Value = VotingObj.Keypad(k).TotalScore
                Sheet.Cells(29 + k, 4).Value = VotingObj.Keypad(k).TotalTime
                Sheet.Cells(29 + k, 4).NumberFormat = "0.00"
                For i = 0 To VotingObj.TotalQuestions - 1
                    ' AnswerPointer indexes the keypad's slot in each question's individual
                    ' arrays, and -99 marks a keypad that did not answer that question. In that
                    ' case both cells are left blank.
                    If VotingObj.KeypadQuestion(i).IndividualAnswers(VotingObj.Keypad(k).AnswerPointer) <> -99 Then
                        Sheet.Cells(29 + k, 5 + 2 * i).Value = VotingObj.KeypadQuestion(i).IndividualAnswers(VotingObj.Keypad(k).AnswerPointer)
                        Sheet.Cells(29 + k, 6 + 2 * i).Value = VotingObj.KeypadQuestion(i).IndividualTime(VotingObj.Keypad(k).AnswerPointer)
                        Sheet.Cells(29 + k, 6 + 2 * i).NumberFormat = "0.00"
                    Else
                        Sheet.Cells(29 + k, 5 + 2 * i).Value = ""
                        Sheet.Cells(29 + k, 6 + 2 * i).Value = ""
                    End If
                Next i
            Next k

            'STORE THE INFORMATION TO A FILE
            Try
                ' A failed save is recorded in IsSaved and then turned into an exception below, so
                ' the text fallback runs.
                Book.SaveAs(Filename)
                VotingObj.IsSaved = True
            Catch
                VotingObj.IsSaved = False
            End Try

            If Not VotingObj.IsSaved Then
                Throw New ApplicationException("Save error")
            End If

        Catch

            'OLD EXCEL REPORT HERE FOR CONVERSION USE
            'Not nescessary, but used in case of failure to write data 
            Dim CSVWriter As System.IO.StreamWriter = Nothing
            Try
                ' The form-level wait cursor is set only on this path, but it is reset to Default
                ' at the end of the method in every case that reaches it.
                VotingObj.Cursor = Cursors.WaitCursor

                'Write answers to excel file
                If Filename.LastIndexOf(".") > 0 Then
                    ' Drops the extension only when the last dot is not the first character, so
                    ' "report.xls" becomes "report" and ".xls" stays unchanged before ".csv" is
                    ' added.
                    Filename = Filename.Substring(0, Filename.LastIndexOf("."))
                End If
                ' False overwrites any existing file. Fields are separated by tabs, and each row
                ' mirrors the worksheet's columns.
                CSVWriter = New System.IO.StreamWriter(Filename & ".csv", False)

                'CREATE SUMMARY STATISTICS HEADER FOR TABLE OF ANSWERS
                Dim i, k As Integer 'counter variables
                Dim s As String 'help string for temporary storage
                CSVWriter.WriteLine("Results from Brinofen")
                CSVWriter.WriteLine("Date:" & vbTab & Format(Now(), "D"))
                CSVWriter.WriteLine("Time:" & vbTab & Format(Now(), "T"))
                CSVWriter.WriteLine("")
                CSVWriter.WriteLine("")
                s = "Table of answers" & vbTab & vbTab & "Presentation:" & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    s = s & VotingObj.KeypadQuestion(i).PresentationName & vbTab & vbTab
                Next i
                ' Each question appends a value followed by two tabs. Cutting the last two
                ' characters removes the trailing pair after the final question.
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                s = vbTab & vbTab & "Slide ID:" & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    s = s & VotingObj.KeypadQuestion(i).SlideID.ToString & vbTab & vbTab
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                s = vbTab & vbTab & "Question:" & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    s = s & VotingObj.KeypadQuestion(i).Question & vbTab & "Count" & vbTab
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 1))

                'PRINT ALTERNATIVES TO THE EXCEL SHEET
                For k = 1 To 10
                    ' Rows start with two empty fields so that the labels line up under column 3,
                    ' as on the worksheet.
                    s = vbTab & vbTab & Chr(64 + k) & "/" & Format(k, "0") & vbTab
                    For i = 0 To VotingObj.TotalQuestions - 1
                        s = s & VotingObj.KeypadQuestion(i).AlternativeAnswers(k) & vbTab
                        If k <= VotingObj.KeypadQuestion(i).MaxKey Then
                            s = s & VotingObj.KeypadQuestion(i).NA(k).ToString & vbTab
                        Else
                            s = s & vbTab
                        End If
                    Next i
                    ' Each question adds exactly two tab-terminated fields, or only an empty count
                    ' field when k exceeds MaxKey, so only one trailing tab is removed.
                    CSVWriter.WriteLine(s.Substring(0, s.Length - 1))
                Next k

                CSVWriter.WriteLine("")
                CSVWriter.WriteLine("")

                'SUMMARY STATISTICS
                s = "Summary statistics" & vbTab & vbTab & "Total answers" & vbTab & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    s = s & VotingObj.KeypadQuestion(i).NR & vbTab & vbTab
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                'AVERAGE
                Dim Average As Single 'mean value of answers
                Dim temp As Single 'temporary variable
                s = vbTab & vbTab & "Average" & vbTab & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    If VotingObj.KeypadQuestion(i).NR >= 1 Then
                        temp = 0
                        For k = 1 To 10
                            temp = temp + k * VotingObj.KeypadQuestion(i).NA(k)
                        Next k
                        Average = temp / VotingObj.KeypadQuestion(i).NR
                        ' Averages are pre-formatted as text with two decimals, since a text row
                        ' has no number format. Skipped questions still add two tabs to keep the
                        ' columns aligned.
                        s = s & Format(Average, "0.00") & vbTab & vbTab
                    Else
                        s = s & vbTab & vbTab
                    End If
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                'STANDARD DEVIATION
                s = vbTab & vbTab & "Standard deviation" & vbTab & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    If VotingObj.KeypadQuestion(i).NR >= 2 Then
                        'Fetch the mean value of the answers
                        temp = 0
                        For k = 1 To 10
                            temp = temp + k * VotingObj.KeypadQuestion(i).NA(k)
                        Next k
                        Average = temp / VotingObj.KeypadQuestion(i).NR
                        'Deviation from average
                        temp = 0
                        For k = 1 To 10
                            temp = temp + (Average - k) * (Average - k) * VotingObj.KeypadQuestion(i).NA(k)
                        Next k
                        ' Uses the same NR - 1 sample formula and NR of at least 2 as the
                        ' worksheet branch.
                        s = s & Format(Math.Sqrt(temp / (VotingObj.KeypadQuestion(i).NR - 1)), "0.00") & vbTab & vbTab
                    Else
                        s = s & vbTab & vbTab
                    End If
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                'NUMBER OF CORRECT ANSWERS
                s = vbTab & vbTab & "Nr of correct answers" & vbTab & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    If VotingObj.KeypadQuestion(i).HasCorrectAnswer Then
                        s = s & VotingObj.KeypadQuestion(i).NA(VotingObj.KeypadQuestion(i).CorrectAnswer) & vbTab & vbTab
                    Else
                        s = s & "N/A" & vbTab & vbTab
                    End If
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                'CORRECT ANSWER (if predefined)
                s = vbTab & vbTab & "Correct answer(s)" & vbTab & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    If VotingObj.KeypadQuestion(i).HasCorrectAnswer Then
                        s = s & VotingObj.KeypadQuestion(i).CorrectAnswer & vbTab & vbTab
                    Else
                        s = s & "N/A" & vbTab & vbTab
                    End If
                Next i
                CSVWriter.WriteLine(s.Substring(0, s.Length - 2))

                'INDIVIDUAL ANSWER TABLE HEADER
                CSVWriter.WriteLine("")
                CSVWriter.WriteLine("")
                s = "Keypad ID" & vbTab & "Name" & vbTab & "Score" & vbTab & "Total time" & vbTab
                For i = 0 To VotingObj.TotalQuestions - 1
                    s = s & "Q" & Format(i + 1, "0") & "-Answer" & vbTab
                    s = s & "Q" & Format(i + 1, "0") & "-Time" & vbTab
                Next i
                ' Header fields end with single tabs, so one character is trimmed.
                CSVWriter.WriteLine(s.Substring(0, s.Length - 1))

                'INDIVIDUAL ANSWER TABLE
                For k = 0 To VotingObj.ActiveKeypads - 1
                    ' Fields are concatenated with their default string form, so TotalTime is not
                    ' rounded here, unlike the per-question times below.
                    s = VotingObj.Keypad(k).KeypadID & vbTab
                    s = s & VotingObj.Keypad(k).Name & vbTab
                    s = s & VotingObj.Keypad(k).TotalScore & vbTab
                    s = s & VotingObj.Keypad(k).TotalTime & vbTab
                    For i = 0 To VotingObj.TotalQuestions - 1
                        ' For an unanswered question (-99), two bare tabs keep the Answer and Time
                        ' fields for later questions in their columns.
                        If VotingObj.KeypadQuestion(i).IndividualAnswers(VotingObj.Keypad(k).AnswerPointer) <> -99 Then
                            s = s & VotingObj.KeypadQuestion(i).IndividualAnswers(VotingObj.Keypad(k).AnswerPointer) & vbTab
                            s = s & Format(VotingObj.KeypadQuestion(i).IndividualTime(VotingObj.Keypad(k).AnswerPointer), "0.00") & vbTab
                        Else
                            s = s & vbTab
                            s = s & vbTab
                        End If
                    Next i
                    CSVWriter.WriteLine(s.Substring(0, s.Length - 1))
                Next k
                ' The writer is closed before the message so that the file is complete while the
                ' user reads it.
                CSVWriter.Close()
                MsgBox("Failed to create Excel file. Instead, data was saved in " & Filename & ".csv. Data in csv-files can be imported to Excel.", vbInformation, "Information")
                ' A successful text fallback counts as saved, even though the workbook save
                ' failed.
                VotingObj.IsSaved = True
            Catch
                ' A partly written text file is closed, and IsSaved keeps whatever value it had
                ' before this step.
                If CSVWriter IsNot Nothing Then CSVWriter.Close()
                MsgBox("Error occured while writing to the file.", vbExclamation, "Error")
            End Try

        End Try
        ' Restores the cursor captured at the start for both the Excel path and the text path.
        System.Windows.Forms.Cursor.Current = OldCursor
        System.Windows.Forms.Cursor.Show()
        VotingObj.Cursor = Cursors.Default
    End Sub

End Class
