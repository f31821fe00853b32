' Turns the last hiragana character of one of four text boxes into its voiced (dakuten) form when
' the M_B011 button is clicked. The form-level value forcurs picks the box: 1 for txt_Syomei, 2
' for txt_Tyosyameir, 3 for txt_Naiyou and 4 for txt_KeyWord. Each branch reads the box's final
' character and swaps it through a fixed table covering the か, さ, た and は rows. It then gives
' focus back to that same box with the caret at the end, so typing can go on. forcurs must hold
' the intended value before the click; any other value leaves every box and the focus untouched.
Imports M_DATETIMEPICKER
Imports M_Button
Imports System.Diagnostics.Stopwatch
Imports VBReport7
Imports Microsoft.Office.Interop
Imports VBReport7.Document.Docx

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the last character is looked at. Clicking again on a character that is already voiced,
    ''' such as が, changes nothing, because voiced kana are not among the Case labels.
    ''' </summary>
    Private Sub M_B011_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B011.Click
        ' forcurs is read once per click. The four branches differ only in their target box, so
        ' any change to the conversion table has to be made in all four.
        Select Case forcurs
            Case 1
                ' The length check protects Substring. On an empty box, Length - 1 would be -1 and
                ' Substring would throw ArgumentOutOfRangeException, so empty text goes straight
                ' to the focus step.
                If txt_Syomei.Text.Length > 0 Then
                    ' Substring(Length - 1, 1) takes the final UTF-16 char and compares it
                    ' exactly. Katakana such as カ, half-width forms and small kana match no Case,
                    ' and the text is left as is.
                    Select Case txt_Syomei.Text.Substring(txt_Syomei.Text.Length - 1, 1)
                        Case "か"
                            ' Mid is 1-based, so Mid(text, 1, Length - 1) keeps every character
                            ' but the last. For example, "はし" becomes "は" + "じ" = "はじ".
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "が"
                        Case "き"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぎ"
                        Case "く"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぐ"
                        Case "け"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "げ"
                        Case "こ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ご"
                        Case "さ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ざ"
                        Case "し"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "じ"
                        Case "す"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ず"
                        Case "せ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぜ"
                        Case "そ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぞ"
                        Case "た"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "だ"
                        Case "ち"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぢ"
                        Case "つ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "づ"
                        Case "て"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "で"
                        Case "と"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ど"
                        ' The は row maps only to the voiced ば series; no branch here produces the
                        ' semi-voiced ぱ series.
                        Case "は"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ば"
                        Case "ひ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "び"
                        Case "ふ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぶ"
                        Case "へ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "べ"
                        Case "ほ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) + "ぼ"
                    End Select
                End If
                ' Focus goes back to the edited box even when its text was not changed, so the
                ' following keystrokes land in that box rather than elsewhere on the form.
                Me.ActiveControl = txt_Syomei
                ' Assigning Text moves a WinForms TextBox caret to the start. Setting
                ' SelectionStart to TextLength puts it after the new last character; for "はじ" that
                ' is position 2.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                ' Same table and empty-text guard as the forcurs = 1 branch, applied to
                ' txt_Tyosyameir.
                If txt_Tyosyameir.Text.Length > 0 Then
                    ' A box ending in "つ", such as "まつ", becomes "まづ". A last character outside
                    ' the twenty listed kana, such as "ん", leaves the text unchanged.
                    Select Case txt_Tyosyameir.Text.Substring(txt_Tyosyameir.Text.Length - 1, 1)
                        Case "か"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "が"
                        Case "き"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぎ"
                        Case "く"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぐ"
                        Case "け"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "げ"
                        Case "こ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ご"
                        Case "さ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ざ"
                        Case "し"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "じ"
                        Case "す"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ず"
                        Case "せ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぜ"
                        Case "そ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぞ"
                        Case "た"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "だ"
                        Case "ち"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぢ"
                        Case "つ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "づ"
                        Case "て"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "で"
                        Case "と"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ど"
                        Case "は"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ば"
                        Case "ひ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "び"
                        Case "ふ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぶ"
                        Case "へ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "べ"
                        Case "ほ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) + "ぼ"
                    End Select
                End If
                ' Focus and caret handling mirror the first branch and run whether or not a
                ' replacement took place.
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                ' For txt_Naiyou, a box holding a single kana such as "こ" becomes just "ご",
                ' because Mid with a length of 0 returns an empty string before the voiced
                ' character is appended.
                If txt_Naiyou.Text.Length > 0 Then
                    Select Case txt_Naiyou.Text.Substring(txt_Naiyou.Text.Length - 1, 1)
                        Case "か"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "が"
                        Case "き"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぎ"
                        Case "く"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぐ"
                        Case "け"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "げ"
                        Case "こ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ご"
                        Case "さ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ざ"
                        Case "し"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "じ"
                        Case "す"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ず"
                        Case "せ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぜ"
                        Case "そ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぞ"
                        Case "た"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "だ"
                        Case "ち"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぢ"
                        Case "つ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "づ"
                        Case "て"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "で"
                        Case "と"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ど"
                        Case "は"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ば"
                        Case "ひ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "び"
                        Case "ふ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぶ"
                        Case "へ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "べ"
                        Case "ほ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) + "ぼ"
                    End Select
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            ' This is the last branch. forcurs values outside 1 to 4, such as 0, match no Case, so
            ' the click has no effect at all, not even on focus.
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    ' A successful conversion assigns Text, so any TextChanged handler on
                    ' txt_KeyWord fires once. When the last character is not in the table, no
                    ' assignment happens and no such event is raised.
                    Select Case txt_KeyWord.Text.Substring(txt_KeyWord.Text.Length - 1, 1)
                        Case "か"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "が"
                        Case "き"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぎ"
                        Case "く"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぐ"
                        Case "け"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "げ"
                        Case "こ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ご"
                        Case "さ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ざ"
                        Case "し"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "じ"
                        Case "す"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ず"
                        Case "せ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぜ"
                        Case "そ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぞ"
                        Case "た"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "だ"
                        Case "ち"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぢ"
                        Case "つ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "づ"
                        Case "て"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "で"
                        Case "と"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ど"
                        Case "は"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ば"
                        Case "ひ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "び"
                        Case "ふ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぶ"
                        Case "へ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "べ"
                        Case "ほ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) + "ぼ"
                    End Select
                End If
                ' As in the other branches, focus is moved before the caret is placed, so the
                ' caret position applies to the box the user will keep typing in.
                Me.ActiveControl = txt_KeyWord
                ' TextLength is the largest valid SelectionStart, which leaves the caret after the
                ' final, possibly converted, character.
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub


End Class
