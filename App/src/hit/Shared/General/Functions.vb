' Small string helpers for joining two values or two parallel arrays with a separator, splitting a
' joined value at its first separator, tidying whitespace, and turning text into SQL literal
' fragments. ConcatArrays builds on ConcatValues, and ConcatValueLeft and ConcatValueRight take
' apart what ConcatValues joined. The class keeps no state, so its methods can be called in any
' order.
Namespace hit.Shared.General
    Public Class Functions



        ''' <summary>
        ''' An empty or Nothing side is dropped along with the separator, so ("", "b", "|") gives
        ''' "b" and ("a", "b", "|") gives "a|b".
        ''' </summary>
        Public Function ConcatValues(ByRef s1 As String, ByRef s2 As String, ByRef sSep As String) As String
            Dim sConcat As String = ""
            If String.IsNullOrEmpty(s1) Then
                sConcat = s2
            ElseIf String.IsNullOrEmpty(s2) Then
                sConcat = s1
            Else
                sConcat = s1 & sSep & s2
            End If

            Return sConcat
        End Function

        ''' <summary>
        ''' s1's bounds drive the loop, so s2 needs at least as many elements. The caller's sConcat
        ''' is replaced by a new array sized to s1's upper bound, and True comes back whenever the
        ''' loop completes.
        ''' </summary>
        Public Function ConcatArrays(ByRef sConcat() As String, ByRef s1() As String, ByRef s2() As String, ByRef sSep As String) As Boolean
            Dim bRtn As Boolean = False
            Dim iMin As Integer = s1.GetLowerBound(0)
            Dim iMax As Integer = s1.GetUpperBound(0)
            Dim i As Integer

            ReDim sConcat(iMax)

            For i = iMin To iMax
                sConcat(i) = ConcatValues(s1(i), s2(i), sSep)
            Next

            bRtn = True

            Return bRtn
        End Function

        ''' <summary>
        ''' InStr is 1-based. For "ab|cd" the separator is at 3, so the first 2 characters, "ab",
        ''' are returned. A missing separator (0) or one at the start (1) yields "".
        ''' </summary>
        Public Function ConcatValueLeft(ByRef sConcat As String, ByRef sSep As String) As String
            Dim sVal As String = ""
            Dim iPosition As Integer = InStr(sConcat, sSep)
            Dim iLen As Integer
            If iPosition > 1 Then
                iLen = iPosition - 1
                sVal = Left(sConcat, iLen)
            End If

            Return sVal
        End Function

        ''' <summary>
        ''' Returns everything after the first separator. For "ab|cd", 5 - (3 - 1 + 1) = 2, giving
        ''' "cd". Any later separators stay in the result.
        ''' </summary>
        Public Function ConcatValueRight(ByRef sConcat As String, ByRef sSep As String) As String
            Dim sVal As String = ""
            Dim iPosition As Integer = InStr(sConcat, sSep)
            Dim iTotalLen, iLenSep, iLen As Integer
            If iPosition > 0 Then
                iTotalLen = sConcat.Length
                iLenSep = sSep.Length
                iLen = iTotalLen - (iPosition - 1 + iLenSep)
                sVal = Right(sConcat, iLen)
            End If

            Return sVal
        End Function

        ''' <summary>
        ''' Only the CR+LF pair of vbNewLine is matched, so a lone CR or LF stays. The space passes
        ''' run longest first, so six spaces become three and then one.
        ''' </summary>
        Public Function StripUnwantedCharacters(s As String, Optional ByRef rep As String = " ") As String
            If String.IsNullOrEmpty(s) Then
                s = ""
            Else
                s = Replace(s, vbNewLine, rep)
                s = Replace(s, vbTab, rep)
                s = Replace(s, "    ", " ")
                s = Replace(s, "   ", " ")
                s = Replace(s, "  ", " ")
            End If

            Return s
        End Function
        ''' <summary>
        ''' Doubles each single quote so the text can sit inside a quoted SQL literal.
        ''' </summary>
        Public Function StripUnwantedCharactersDB(ByRef str As String) As String
            Return Replace(str, "'", "''")
        End Function


        ''' <summary>
        ''' Returns literal text to splice into SQL. Empty or Nothing input becomes NULL whatever
        ''' the type, type names match case-insensitively, and an unknown type name throws.
        ''' </summary>
        Public Function FormatStringForSQL(strText As String, Optional strDataType As String = "nvarchar") As String
            Dim strRtn As String = ""
            If String.IsNullOrEmpty(strText) Then
                strRtn = "NULL"
            Else
                strDataType = strDataType.ToLower

                Select Case strDataType.ToLower
                    Case "uniqueidentifier", "guid"
                        strRtn = "'" & strText.Replace("'", "''") & "'"
                    Case "nvarchar", "varchar", "string"
                        strText = strText.Replace("'", "''")
                        strRtn = "'" & strText & "'"
                    Case "int", "smallint", "tinyint", "float", "money", "integer", "single", "double"
                        If IsNumeric(strText) Then
                            ' Separators, currency signs and a culture's decimal comma don't reach the SQL.
                            strRtn = CDbl(strText).ToString(Globalization.CultureInfo.InvariantCulture)
                        Else
                            strRtn = "0"
                        End If
                    ' Boolean.Parse accepts only True or False in any case, so input such as "1"
                    ' or "yes" falls to the Catch and becomes 0.
                    Case "bit", "boolean"
                        Try
                            Dim blnTest As Boolean = Boolean.Parse(strText)
                            If blnTest Then
                                strRtn = "1"
                            Else
                                strRtn = "0"
                            End If
                        Catch ex As Exception
                            strRtn = "0"
                        End Try
                    Case "datetime", "date"
                        ' The time of day is replaced with midnight, and text that IsDate rejects
                        ' gives NULL rather than 0.
                        If IsDate(strText) Then
                            Dim dteValue As Date = CDate(strText)
                            strRtn = "'" & dteValue.ToString("yyyy-MM-dd") & " 00:00:00'"
                        Else
                            strRtn = "NULL"
                        End If
                    Case Else
                        Throw New ApplicationException("Unable to format data type '" & strDataType & "' for SQL statement.")
                End Select
            End If

            Return strRtn
        End Function

        ''' <summary>
        ''' Sorts the array in place, alphabetically without regard to case; bDescending reverses the
        ''' order.
        ''' </summary>
        Public Sub BubbleSort(ByRef sArray() As String, ByVal bDescending As Boolean)
            Dim i As Integer
            Dim j As Integer
            Dim sTemp As String
            ' Each outer pass moves the largest remaining item (the smallest when descending) up
            ' to index i, shrinking the unsorted range by one. The bounds come from the array, so
            ' a nonzero lower bound works.
            For i = sArray.GetUpperBound(0) To sArray.GetLowerBound(0) + 1 Step -1
                For j = sArray.GetLowerBound(0) To i - 1
                    ' Xor with bDescending inverts the swap test, so in descending order a pair is
                    ' swapped whenever the first is not greater than the second.
                    If (String.Compare(sArray(j), sArray(j + 1), True) > 0) Xor bDescending Then
                        sTemp = sArray(j)
                        sArray(j) = sArray(j + 1)
                        sArray(j + 1) = sTemp
                    End If
                Next
            Next
        End Sub

    End Class


End Namespace
