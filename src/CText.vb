''' <summary>
''' Converts null-like or placeholder values into blank strings, zero decimals or substrings, so
''' callers can use the results without null checks. Each method is Shared and independent, and
''' exceptions are caught and thrown again. Overload choice matters for gco_Ckara: a String argument
''' picks the first, which blanks five specific labels ending in なし, while any other argument type
''' picks the second, which blanks only the exact text なし.
''' </summary>
Public Class CText

    Public Const mstr_PGname As String = "CText"

#Region "文字関係"

#Region "NULL->ブランク"
    ''' <summary>NULL->ブランク</summary>
    Public Shared Function gco_Ckara(ByVal iobj_Data As String) As String

        Try
            If IsNothing(iobj_Data) Then
                gco_Ckara = ""
            ElseIf IsDBNull(iobj_Data) Then
                gco_Ckara = ""
            Else
                ' The labels are compared exactly, so text with extra spaces, such as " 棟なし", is
                ' returned unchanged.
                If iobj_Data = "工区なし" Then
                    gco_Ckara = ""
                ElseIf iobj_Data = "ゾーンなし" Then
                    gco_Ckara = ""
                ElseIf iobj_Data = "棟なし" Then
                    gco_Ckara = ""
                ElseIf iobj_Data = "内外なし" Then
                    gco_Ckara = ""
                ElseIf iobj_Data = "タイプなし" Then
                    gco_Ckara = ""
                Else
                    gco_Ckara = Convert.ToString(iobj_Data)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>ブランク判定 NULL・空文字列→空文字列</summary>
    Public Shared Function gco_Ckara(ByVal iobj_Data As Object) As String

        Try
            If IsNothing(iobj_Data) Then
                Return ""
            ElseIf IsDBNull(iobj_Data) Then
                Return ""
            ElseIf Convert.ToString(iobj_Data) = "なし" Then
                Return ""
            Else
                Return Convert.ToString(iobj_Data)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "0->ブランク"
    ''' <summary>0->ブランク</summary>
    Public Shared Function gco_NULL(ByVal iobj_Data As Object) As String

        Try
            ' The comparison is late-bound, so Nothing, 0 and "0" all count as zero and give
            ' blank. Other values, text that is not a number too, are returned as text.
            If IsNothing(iobj_Data) OrElse (IsNumeric(iobj_Data) AndAlso iobj_Data = 0) Then
                gco_NULL = ""
            Else
                ' The assignment turns the value into text; DBNull is neither Nothing nor numeric,
                ' so it reaches this conversion.
                gco_NULL = iobj_Data
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "NULL、空文字列 -> 0"
    ''' <summary>NULL・空文字列->0</summary>
    Public Shared Function gco_CDecZero(ByVal iobj_Data As Object) As Decimal

        Try
            If IsNothing(iobj_Data) Then
                gco_CDecZero = 0
            ElseIf IsDBNull(iobj_Data) Then
                gco_CDecZero = 0
            ElseIf iobj_Data Is String.Empty Then
                gco_CDecZero = 0
            Else
                gco_CDecZero = Convert.ToDecimal(iobj_Data)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "文字列の指定位置の文字列切り出し"
    ''' <summary>
    ''' Takes a 1-based start like Mid: for "ABCDE", start 2 with length 3 gives 2 + 3 - 1 = 4 ≤ 5
    ''' and returns "BCD"; start 4 with length 5 gives 8 &gt; 5 and returns the tail "DE"; start 6
    ''' returns blank.
    ''' </summary>
    Public Shared Function gco_Mid(ByVal istr_Str As String, _
                                   ByVal iint_Start As Integer, _
                                   ByVal iint_Len As Integer) As String

        Try
            If IsNothing(istr_Str) Then
                Return ""
            ElseIf IsDBNull(istr_Str) Then
                Return ""
            End If

            If iint_Start > istr_Str.Length Then
                Return ""
            End If

            If iint_Start + iint_Len - 1 <= istr_Str.Length Then
                ' A start below 1 makes Substring throw ArgumentOutOfRangeException, which the
                ' Catch throws again.
                Return istr_Str.Substring(iint_Start - 1, iint_Len)
            Else
                'iint_Lenが文字列の文字数を超える場合
                Return istr_Str.Substring(iint_Start - 1)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "文字列の先頭からの指定文字数の文字列を取得"
    ''' <summary>
    ''' Returns at most iint_Len characters from the start: "ABCDE" with 3 gives "ABC", and with 9
    ''' gives the whole string; a negative length makes Substring throw.
    ''' </summary>
    Public Shared Function gco_Left(ByVal istr_Str As String, _
                                    ByVal iint_Len As Integer) As String

        Try
            If IsNothing(istr_Str) Then
                Return ""
            ElseIf IsDBNull(istr_Str) Then
                Return ""
            End If

            If istr_Str.Length <= iint_Len Then
                gco_Left = istr_Str
            Else
                gco_Left = istr_Str.Substring(0, iint_Len)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Nothing判定"
    Public Shared Function gco_Nothing(ByVal iobj_Data As Object) As String

        Try
            ' = Nothing is a late-bound comparison that treats Nothing as the empty value of the
            ' other side, so Nothing, "" and 0 all give blank, while any other value is returned
            ' as text.
            If iobj_Data = Nothing Then
                gco_Nothing = ""
            Else
                gco_Nothing = iobj_Data
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#End Region

End Class
