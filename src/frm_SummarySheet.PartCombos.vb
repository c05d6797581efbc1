Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.OleDb
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports ExcelCreator

Partial Public Class frm_SummarySheet

#Region "コンボボックスへのデータセット"

    ''' <summary>
    ''' メッセージファイルから集約区分のコンボボックスへのデータセット
    ''' </summary>
    Private Function fco_MakeBComb() As Integer
        '   ローカル変数定義
        Dim intRtn As Integer                         ' 関数の戻り値
        ' These are declared before the Try so that Finally can see them. A reader that is still
        ' Nothing means ExecuteReader never returned, and Finally skips the Close.
        Dim d_Reader As OleDbDataReader = Nothing
        ' The command is built only after the query text below is complete. It pairs that text
        ' with the connection from frm_SekisanTool.GetConection, so the reader it opens runs the
        ' whole SELECT against that shared connection.
        Dim cmdSelect1 As OleDbCommand = Nothing
        Dim Sql As String = ""
        ' The builder collects the SELECT in pieces. It is emptied at the start of the Try and
        ' again in Finally, so its text holds the query only between those two points and is empty
        ' whenever the function returns.
        Dim SQL_select1 As New Text.StringBuilder()
        Dim cnt As Integer = 0
        Dim SiageCode As Integer = 0

        Dim cd_si As String = ""
        Dim cd_ku As String = ""

        ' One Try covers every step, from building the query through reading the last row. A
        ' failure in the connection, the query or the conversion of a single row goes to the same
        ' Catch. Items already added to the combo boxes are not removed when that happens.
        Try
            ' DISTINCT applies to the three codes, not to the label built from them. Rows that
            ' differ only in an inner/outer code other than "1" or "2", or only in a 躯体仕上コード other
            ' than 9, give the same label, so the same text can be added more than once. With no
            ' ORDER BY, items appear in the order the provider returns the rows.
            With SQL_select1
                ' Setting Length to 0 empties the builder, so the finished text starts with the
                ' SELECT below and not with anything left in the builder before.
                .Length = 0
                ' Each piece carries its own spaces. The finished text reads "SELECT DISTINCT
                ' 集計部位コード ,内部外部区分コード ,躯体仕上コード  FROM [建築積算メッセージファイル]". If a space at a joint were
                ' dropped, two words would run together into one token and the query would no
                ' longer parse.
                .Append("SELECT DISTINCT ")
                .Append(" 集計部位コード ")
                ' These column names must match the names the loop passes to d_Reader. If a column
                ' here is renamed without changing its lookup, reading that name on the first row
                ' raises an exception. The Catch then reports it, and the lists stay empty.
                .Append(",内部外部区分コード ")
                .Append(",躯体仕上コード ")
                .Append(" FROM ")
                ' The square brackets quote the table name as a single identifier.
                .Append("[建築積算メッセージファイル]")
            End With

            ' The connection is kept in m_DataConnection and is not closed here. Only the reader
            ' and the builder are released in Finally.
            m_DataConnection = frm_SekisanTool.GetConection()
            ' The query uses no value from the form or the user. It is therefore plain text with
            ' no parameters, and the same statement runs on every call.
            cmdSelect1 = New OleDbCommand(SQL_select1.ToString, m_DataConnection)
            ' ExecuteReader returns a forward-only reader. Rows can be read only once and only in
            ' order, so each row is routed to its list in this single pass. If the connection
            ' passed in is not open, ExecuteReader raises an exception, the Catch shows its
            ' message, and no item is added.
            d_Reader = cmdSelect1.ExecuteReader

            ' Each row adds at most one item. Items are appended to whatever the three lists
            ' already hold, as nothing here clears them, so a second call repeats every entry.
            Do While d_Reader.Read

                ' The category decides the list. Yane through SonotaSiage fill cmb_SiKbn, Kiso
                ' through KSonota fill cmb_KuKbn, and any row with 躯体仕上コード 9 goes to cmb_Sonota
                ' instead. A category that matches no Case adds nothing, as there is no Case Else.
                Select Case CText.gco_Ckara(d_Reader("集計部位コード"))
                    ' Select Case tests the Case values from top to bottom and runs only the first
                    ' one that matches. If two of these constants ever held the same value, only
                    ' the earlier branch would run, and the later category would never fill its
                    ' list.
                    Case Yane
                        ' Inner/outer code "1" adds the suffix "(外部)", "2" adds "(内部)", and any
                        ' other value gives the bare name. For example, a row of Kabe, "2", 1 adds
                        ' "壁(内部)" to cmb_SiKbn. Hasira, "1", 9 adds "柱(外部)" to cmb_Sonota. Yuka,
                        ' "0", 3 adds "床" to cmb_SiKbn.
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            ' Unlike the inner/outer code, which is compared with the text "1" or
                            ' "2", this code is compared with the number 9, which Option Strict
                            ' Off allows by converting the value. If a value does not convert to a
                            ' number, an exception is raised, the Catch below ends the loop, and
                            ' the lists keep only the items added before that row.
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                ' Reached only when the inner/outer code is "1" and 躯体仕上コード is not
                                ' 9. For example, a Yane row of "1" and code 3 adds 屋根(外部) here.
                                Me.cmb_SiKbn.Items.Add("屋根(外部)")
                            Else
                                ' cmb_Sonota takes code-9 rows from both the finishing and the
                                ' structural categories, so its labels alone do not show which
                                ' group a row came from.
                                Me.cmb_Sonota.Items.Add("屋根(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            ' This ElseIf runs only after the test for "1" has failed. For every
                            ' row whose value is not "1", gco_Ckara is therefore applied to the
                            ' inner/outer column a second time, and this test decides between the
                            ' "(内部)" label and the bare name.
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("屋根(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("屋根(内部)")
                            End If

                        Else
                            ' Reached for any inner/outer value other than "1" and "2", such as
                            ' "0" or "3". Such rows get the bare name with no suffix, whatever
                            ' that value is.
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("屋根")
                            Else
                                ' Across its three branches, Yane can put 屋根, 屋根(外部) and 屋根(内部)
                                ' into cmb_Sonota, one label for each inner/outer branch, next to
                                ' the same three texts that non-9 rows put in cmb_SiKbn.
                                Me.cmb_Sonota.Items.Add("屋根")
                            End If
                        End If

                    ' Yuka uses the same three-way suffix split and the same test against 9 as
                    ' Yane. Only the base text 床 changes. A change to the suffix rule or to the
                    ' routing test must therefore be made by hand in every Case of this Select.
                    Case Yuka
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("床(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("床(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("床(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("床(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("床")
                            Else
                                Me.cmb_Sonota.Items.Add("床")
                            End If
                        End If

                    ' The list carries the distinction for code 9, not the text. For example,
                    ' Habaki, "1", 9 adds 巾木(外部) to cmb_Sonota, while Habaki, "1", 2 adds the
                    ' identical text 巾木(外部) to cmb_SiKbn.
                    Case Habaki
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("巾木(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("巾木(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("巾木(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("巾木(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("巾木")
                            Else
                                Me.cmb_Sonota.Items.Add("巾木")
                            End If
                        End If

                    ' Rows of Kabe, "1", 4 and Kabe, "2", 4 are two separate rows of the DISTINCT
                    ' result. They add 壁(外部) and 壁(内部) as two items of cmb_SiKbn, one for each
                    ' row.
                    Case Kabe
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("壁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("壁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("壁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("壁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("壁")
                            Else
                                Me.cmb_Sonota.Items.Add("壁")
                            End If
                        End If

                    ' The label 柱型 from HasiraGata is a separate text from 柱, which the Hasira
                    ' Case adds. When not code 9, 柱型 goes to cmb_SiKbn, while 柱 goes to cmb_KuKbn.
                    Case HasiraGata
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("柱型(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("柱型(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("柱型(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("柱型(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("柱型")
                            Else
                                Me.cmb_Sonota.Items.Add("柱型")
                            End If
                        End If

                    ' 梁型 from HariGata goes to cmb_SiKbn when not code 9. The beam labels 大梁 and
                    ' 小梁 from DaiTou and SyouTou go to cmb_KuKbn instead, so the two kinds never
                    ' share a list unless their code is 9.
                    Case HariGata
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("梁型(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("梁型(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("梁型(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("梁型(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("梁型")
                            Else
                                Me.cmb_Sonota.Items.Add("梁型")
                            End If
                        End If

                    ' Suppose the table holds MawariHuti rows of "0", 1 and "3", 1. DISTINCT keeps
                    ' both rows, since they differ in the inner/outer code, and both fall to the
                    ' bare-name branch. cmb_SiKbn then gets 廻り縁 twice.
                    Case MawariHuti
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("廻り縁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("廻り縁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("廻り縁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("廻り縁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("廻り縁")
                            Else
                                Me.cmb_Sonota.Items.Add("廻り縁")
                            End If
                        End If

                    ' The test against 9 is numeric. A code that comes back as the text "9"
                    ' therefore goes to cmb_Sonota just as the number 9 would. For example,
                    ' Tenjou, "2", "9" adds 天井(内部) to cmb_Sonota.
                    Case Tenjou
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("天井(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("天井(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("天井(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("天井(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("天井")
                            Else
                                Me.cmb_Sonota.Items.Add("天井")
                            End If
                        End If

                    ' Zero gets no special handling: it is simply not 9. For example, MaSikiri,
                    ' "1", 0 adds 間仕切(外部) to cmb_SiKbn, the same as any other code except 9.
                    Case MaSikiri
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("間仕切(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("間仕切(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("間仕切(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("間仕切(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("間仕切")
                            Else
                                Me.cmb_Sonota.Items.Add("間仕切")
                            End If
                        End If

                    ' Every item is added as a plain string. A combo box therefore holds only the
                    ' label text. The three codes of the row that produced an item are not stored
                    ' with it, so they cannot be read back from a selected item.
                    Case KaiKoubu
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("開口部(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("開口部(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("開口部(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("開口部(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("開口部")
                            Else
                                Me.cmb_Sonota.Items.Add("開口部")
                            End If
                        End If

                    ' SonotaSiage is the last category routed to cmb_SiKbn.
                    Case SonotaSiage
                        ' In every Case, the inner/outer code chooses the label and 躯体仕上コード
                        ' chooses the list. The two tests are independent, so the order in which
                        ' they are nested does not change which item goes into which list.
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("その他仕上(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("その他仕上(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("その他仕上(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("その他仕上(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_SiKbn.Items.Add("その他仕上")
                            Else
                                Me.cmb_Sonota.Items.Add("その他仕上")
                            End If
                        End If

                    ' From Kiso on, items that are not code 9 go to cmb_KuKbn rather than
                    ' cmb_SiKbn.
                    Case Kiso
                        ' For example, Kiso, "1", 2 adds 基礎(外部) to cmb_KuKbn, and Kiso, "1", 9
                        ' adds the same text to cmb_Sonota.
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎")
                            End If
                        End If

                    ' 独立基礎 and 基礎 are separate items of cmb_KuKbn. Text compared with these items
                    ' must match the whole label, because 基礎 also appears inside 独立基礎.
                    Case Dkiso
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("独立基礎(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("独立基礎(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("独立基礎(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("独立基礎(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("独立基礎")
                            Else
                                Me.cmb_Sonota.Items.Add("独立基礎")
                            End If
                        End If

                    ' The base text 布基盤 is used exactly as written in all three branches, so only
                    ' the suffix tells the items apart. For example, Nkiso, "2", 9 adds 布基盤(内部) to
                    ' cmb_Sonota.
                    Case Nkiso
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("布基盤(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("布基盤(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("布基盤(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("布基盤(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("布基盤")
                            Else
                                Me.cmb_Sonota.Items.Add("布基盤")
                            End If
                        End If

                    ' For example, Teiban, "0", 1 fails both suffix tests and passes the test
                    ' against 9, so it adds the bare 底盤 to cmb_KuKbn.
                    Case Teiban
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("底盤(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("底盤(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("底盤(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("底盤(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("底盤")
                            Else
                                Me.cmb_Sonota.Items.Add("底盤")
                            End If
                        End If

                    ' 基礎大梁 here and 大梁 under DaiTou both go to cmb_KuKbn when not code 9. That
                    ' list can therefore hold a 大梁 item and a 基礎大梁 item side by side.
                    Case KisoDai
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎大梁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎大梁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎大梁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎大梁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎大梁")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎大梁")
                            End If
                        End If

                    ' Likewise, 基礎小梁 and the 小梁 from SyouTou are separate items, both placed in
                    ' cmb_KuKbn when the code is not 9.
                    Case KisoSyou
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎小梁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎小梁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎小梁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎小梁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎小梁")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎小梁")
                            End If
                        End If

                    Case KisoHasira
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎柱(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎柱(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎柱(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎柱(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("基礎柱")
                            Else
                                Me.cmb_Sonota.Items.Add("基礎柱")
                            End If
                        End If

                    ' The routing between lists depends only on 集計部位コード and code 9. Hasira, "2", 5
                    ' adds 柱(内部) to cmb_KuKbn even though a 柱型 item from HasiraGata may be sitting
                    ' in cmb_SiKbn.
                    Case Hasira
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("柱(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("柱(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("柱(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("柱(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("柱")
                            Else
                                Me.cmb_Sonota.Items.Add("柱")
                            End If
                        End If

                    ' For example, MaHasira, "3", 1 falls to the bare-name branch and adds 間柱 to
                    ' cmb_KuKbn.
                    Case MaHasira
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("間柱(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("間柱(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("間柱(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("間柱(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("間柱")
                            Else
                                Me.cmb_Sonota.Items.Add("間柱")
                            End If
                        End If

                    ' 大梁 from DaiTou is a separate text from 梁型, which goes to cmb_SiKbn. For
                    ' example, DaiTou, "1", 2 adds 大梁(外部) to cmb_KuKbn.
                    Case DaiTou
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("大梁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("大梁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("大梁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("大梁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("大梁")
                            Else
                                Me.cmb_Sonota.Items.Add("大梁")
                            End If
                        End If

                    ' For example, SyouTou, "2", 9 adds 小梁(内部) to cmb_Sonota, while the same row
                    ' with code 1 would add it to cmb_KuKbn.
                    Case SyouTou
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("小梁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("小梁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("小梁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("小梁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("小梁")
                            Else
                                Me.cmb_Sonota.Items.Add("小梁")
                            End If
                        End If

                    ' KKabe uses the same labels as Kabe ("壁", "壁(外部)", "壁(内部)"). In cmb_SiKbn and
                    ' cmb_KuKbn the two stay apart, but in cmb_Sonota the two categories give
                    ' identical text.
                    Case KKabe
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("壁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("壁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("壁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("壁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("壁")
                            Else
                                Me.cmb_Sonota.Items.Add("壁")
                            End If
                        End If

                    Case Surabu
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            ' The label uses full-width brackets around スラブ and half-width ones
                            ' for the suffix. Code that compares item text with these labels must
                            ' use the same characters.
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("床版（スラブ）(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("床版（スラブ）(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("床版（スラブ）(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("床版（スラブ）(内部)")
                            End If
                        Else
                            ' Any other inner/outer value gives 床版（スラブ） with its full-width
                            ' brackets still in place. Only the half-width suffix is left off.
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("床版（スラブ）")
                            Else
                                Me.cmb_Sonota.Items.Add("床版（スラブ）")
                            End If
                        End If

                    ' The label comes only from the two codes and not from the base text. For
                    ' example, TikaGai, "2", 1 gives 地下外壁(内部) in cmb_KuKbn, in the same way as any
                    ' other structural Case.
                    Case TikaGai
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("地下外壁(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("地下外壁(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("地下外壁(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("地下外壁(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("地下外壁")
                            Else
                                Me.cmb_Sonota.Items.Add("地下外壁")
                            End If
                        End If

                    ' For example, Kaidan, "1", 9 adds 階段(外部) to cmb_Sonota, next to items that
                    ' came from finishing categories such as 屋根 or 床.
                    Case Kaidan
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("階段(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("階段(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("階段(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("階段(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("階段")
                            Else
                                Me.cmb_Sonota.Items.Add("階段")
                            End If
                        End If

                    ' パラペット uses the same suffix rule as every other Case. For example, Parapetto,
                    ' "0", 3 adds the bare パラペット to cmb_KuKbn.
                    Case Parapetto
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("パラペット(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("パラペット(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("パラペット(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("パラペット(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("パラペット")
                            Else
                                Me.cmb_Sonota.Items.Add("パラペット")
                            End If
                        End If

                    ' For example, Balukoni, "1", 2 adds バルコニー(外部) to cmb_KuKbn.
                    Case Balukoni
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("バルコニー(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("バルコニー(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("バルコニー(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("バルコニー(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("バルコニー")
                            Else
                                Me.cmb_Sonota.Items.Add("バルコニー")
                            End If
                        End If

                    ' For example, Bures, "2", 4 adds ブレース(内部) to cmb_KuKbn.
                    Case Bures
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("ブレース(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("ブレース(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("ブレース(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("ブレース(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("ブレース")
                            Else
                                Me.cmb_Sonota.Items.Add("ブレース")
                            End If
                        End If

                    ' The one-character label 雑 still takes the normal suffixes. For example,
                    ' Zatu, "1", 9 adds 雑(外部) to cmb_Sonota.
                    Case Zatu
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("雑(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("雑(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("雑(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("雑(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("雑")
                            Else
                                Me.cmb_Sonota.Items.Add("雑")
                            End If
                        End If

                    ' For example, Doma, "2", 2 adds 土間(内部) to cmb_KuKbn.
                    Case Doma
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("土間(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("土間(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("土間(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("土間(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("土間")
                            Else
                                Me.cmb_Sonota.Items.Add("土間")
                            End If
                        End If

                    ' KSonota is the last Case in the Select. A row whose 集計部位コード matches none of
                    ' the Cases is read and skipped, with no item added and no message shown.
                    Case KSonota
                        If CText.gco_Ckara(d_Reader("内部外部区分コード")) = "1" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("その他躯体(外部)")
                            Else
                                Me.cmb_Sonota.Items.Add("その他躯体(外部)")
                            End If
                        ElseIf CText.gco_Ckara(d_Reader("内部外部区分コード")) = "2" Then
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("その他躯体(内部)")
                            Else
                                Me.cmb_Sonota.Items.Add("その他躯体(内部)")
                            End If
                        Else
                            If CText.gco_Ckara(d_Reader("躯体仕上コード")) <> 9 Then
                                Me.cmb_KuKbn.Items.Add("その他躯体")
                            Else
                                Me.cmb_Sonota.Items.Add("その他躯体")
                            End If
                        End If

                End Select
            Loop


        Catch ex As System.Exception
            ' An error shows a message and ends the function normally, leaving in the lists
            ' whatever rows were added before it.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The reader is closed even after an error, because an open reader blocks any other
            ' command on the same connection until it is closed.
            If Not IsNothing(d_Reader) Then
                ' Close releases the reader. ExecuteReader was called with its default behavior,
                ' so closing the reader leaves the connection in m_DataConnection open.
                d_Reader.Close()
            End If
            ' SQL_select1 is created with New at its declaration and is never reassigned, so this
            ' test passes and the reset below runs on every exit from the Try.
            If Not IsNothing(SQL_select1) Then
                ' Emptying the builder discards the query text. Nothing built from it is still
                ' needed at this point, because the command has already run.
                SQL_select1.Length = 0
            End If
        End Try

        ' The function returns intRtn, which nothing here assigns, so the value is 0 after a full
        ' load and 0 after a caught error. The result does not show which of the two happened.
        ' Only the contents of the three lists reflect how far the load got.
        fco_MakeBComb = intRtn

    End Function

#End Region


End Class
