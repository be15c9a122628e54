Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

#Region "Wczytywanie"
    '------------------------------------------------------------------
    '------------------[Wczytywanie parametrow druku]------------------
    Private Sub Wczytywanie_parametrow_drukowania()
        ' Any failing statement below is skipped and execution goes on with the next line. A null
        ' field, a missing column or a read past the last row therefore leaves its target
        ' unchanged instead of stopping the load.
        On Error Resume Next
        ' The query has no ORDER BY, so rows arrive in whatever order the database returns them.
        ' Each block below reads the current row and checks its Num against the index it expects:
        ' 0 first, then 1 to 16, one MoveNext apart. That Num check is the only guard that a row
        ' really belongs to its field.
        Dim Polecenie_sql As String = "SELECT * FROM foto"
        Dim Baza As New ADODB.Connection
        ' string_bazy is the shared connection string the save handlers also use. If this Open
        ' fails, the error is skipped, the recordset Open below fails too, and the closed-state
        ' check stops the load.
        Baza.Open(string_bazy)
        Dim Tabela As New ADODB.Recordset
        Tabela.ActiveConnection = Baza
        ' The static cursor supports the MoveNext walk below.
        Tabela.Open(Polecenie_sql, Baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' A closed recordset is what remains when Open failed under On Error Resume Next.
        If Tabela.State = ADODB.ObjectStateEnum.adStateClosed Then
            MsgBox("Nie można otworzyć tabeli Foto", MsgBoxStyle.Critical, "Zalvanix")
            ' Nothing on the form has been assigned yet at this point, so a failed load leaves
            ' every checkbox, position and text with the values it had.
            Baza.Close()
            Baza = Nothing
            Exit Sub
        End If
        ' test holds each row's Num and then its Stan as text, so every check is a string
        ' comparison. It starts as Nothing. If the very first Num read fails, Nothing does not
        ' equal "0" and warning 0 is shown.
        Dim test As String

        'zdjecie
        test = Tabela.Fields("Num").Value
        ' Row 0 is the photo. When its Num is not 0, the photo visibility and position keep their
        ' previous values, but the orientation below is still read from this row.
        If test = "0" Then
            ' test is reused for Stan, which the save handlers in this class write as "1" or "0".
            test = Tabela.Fields("Stan").Value
            ' Only the value "1" turns the option on; any other value, such as "0", turns it off.
            If test = "1" Then
                ch0.Checked = True
            Else
                ch0.Checked = False
            End If
            ' The same X and Y go both to the text boxes shown on the form and to X0 and Y0.
            ZdjecieX.Text = Tabela.Fields("X").Value
            ZdjecieY.Text = Tabela.Fields("Y").Value
            ' X0 and Y0 receive the field values converted to their own declared types, while the
            ' text boxes get them as text. A value that does not convert is skipped and leaves X0
            ' or Y0 as it was.
            X0 = Tabela.Fields("X").Value
            Y0 = Tabela.Fields("Y").Value
        Else
            ' Warning 0 stops nothing. The orientation is still read from this row, and the next
            ' MoveNext moves on to the second row.
            MsgBox("Bład pobierania danych 0", MsgBoxStyle.Critical, "Zalvanix")
        End If

        'Pionowa lub pozioma
        If Tabela.Fields("Styl").Value = "pozioma" Then
            ' Row 0's Styl holds the orientation that Klawisz_Zapisz_ustawienia_Click writes as
            ' "pozioma" or "pionowa". Any other text matches neither branch and leaves the
            ' orientation as it was.
            Karta_pozioma.Checked = True
            Drukowanie_poziome()
        ElseIf Tabela.Fields("Styl").Value = "pionowa" = True Then
            Karta_pionowa.Checked = True
            Drukowanie_pionowe()
        End If

        'Wejscia
        Tabela.MoveNext()
        ' Past the last row this read fails and is skipped. test then keeps the value read before
        ' it, so the Num check usually fails and the warning is shown.
        test = Tabela.Fields("Num").Value
        ' Example: if the table has no row with Num 1, this position holds Num 2, so test is "2"
        ' and warning 1 is shown. Every later block is then one row ahead, so checks 2 to 15 fail
        ' as well. At the sixteenth MoveNext the recordset is past its end, so the read fails and
        ' test still holds the "16" read one block earlier. Block 16 therefore passes, unchecks
        ' ch16 and keeps its old values.
        If test = "1" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch1.Checked = True
            Else
                ch1.Checked = False
            End If
            X1 = Tabela.Fields("X").Value
            Y1 = Tabela.Fields("Y").Value
            ' These values, together with X1 and Y1, are what K1_Click copies into the shared edit
            ' boxes. Klawisz_Teksty_Zapisz_Click calls this method after saving, so the boxes then
            ' show the stored values.
            Font1 = Tabela.Fields("Czcionka").Value
            Size1 = Tabela.Fields("Wielkosc").Value
            Styl1 = Tabela.Fields("Styl").Value
            ' Only fields 1 to 8 load their Tekst into a T box here. These are the fields whose
            ' text Klawisz_Teksty_Zapisz_Click writes back.
            T1.Text = Tabela.Fields("Tekst").Value
        Else
            ' On a mismatch none of this row's settings are loaded, so field 1 keeps whatever
            ' values it had before.
            MsgBox("Błąd pobierania danych 1", MsgBoxStyle.Critical, "Zalvanix")
        End If
        ' Blocks 2 to 8 repeat block 1 for the next Num, loading the variables and T box that
        ' carry the same number.
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "2" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch2.Checked = True
            Else
                ch2.Checked = False
            End If
            X2 = Tabela.Fields("X").Value
            Y2 = Tabela.Fields("Y").Value
            Font2 = Tabela.Fields("Czcionka").Value
            Size2 = Tabela.Fields("Wielkosc").Value
            Styl2 = Tabela.Fields("Styl").Value
            T2.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 2", MsgBoxStyle.Critical, "Zalvanix")
        End If
        ' A warning in one block does not skip the next MoveNext, so the walk advances exactly one
        ' row per block whatever the checks found.
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "3" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch3.Checked = True
            Else
                ch3.Checked = False
            End If
            X3 = Tabela.Fields("X").Value
            Y3 = Tabela.Fields("Y").Value
            Font3 = Tabela.Fields("Czcionka").Value
            Size3 = Tabela.Fields("Wielkosc").Value
            Styl3 = Tabela.Fields("Styl").Value
            T3.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 3", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "4" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch4.Checked = True
            Else
                ch4.Checked = False
            End If
            X4 = Tabela.Fields("X").Value
            Y4 = Tabela.Fields("Y").Value
            Font4 = Tabela.Fields("Czcionka").Value
            Size4 = Tabela.Fields("Wielkosc").Value
            Styl4 = Tabela.Fields("Styl").Value
            T4.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 4", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "5" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch5.Checked = True
            Else
                ch5.Checked = False
            End If
            X5 = Tabela.Fields("X").Value
            Y5 = Tabela.Fields("Y").Value
            Font5 = Tabela.Fields("Czcionka").Value
            Size5 = Tabela.Fields("Wielkosc").Value
            Styl5 = Tabela.Fields("Styl").Value
            T5.Text = Tabela.Fields("Tekst").Value
            'wyjscia
        Else
            MsgBox("Błąd pobierania danych 5", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "6" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch6.Checked = True
            Else
                ch6.Checked = False
            End If
            X6 = Tabela.Fields("X").Value
            Y6 = Tabela.Fields("Y").Value
            Font6 = Tabela.Fields("Czcionka").Value
            Size6 = Tabela.Fields("Wielkosc").Value
            Styl6 = Tabela.Fields("Styl").Value
            T6.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 6", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "7" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch7.Checked = True
            Else
                ch7.Checked = False
            End If
            X7 = Tabela.Fields("X").Value
            Y7 = Tabela.Fields("Y").Value
            Font7 = Tabela.Fields("Czcionka").Value
            Size7 = Tabela.Fields("Wielkosc").Value
            Styl7 = Tabela.Fields("Styl").Value
            T7.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 7", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "8" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch8.Checked = True
            Else
                ch8.Checked = False
            End If
            X8 = Tabela.Fields("X").Value
            Y8 = Tabela.Fields("Y").Value
            Font8 = Tabela.Fields("Czcionka").Value
            Size8 = Tabela.Fields("Wielkosc").Value
            Styl8 = Tabela.Fields("Styl").Value
            T8.Text = Tabela.Fields("Tekst").Value
        Else
            MsgBox("Błąd pobierania danych 8", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "9" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch9.Checked = True
            Else
                ch9.Checked = False
            End If
            ' Fields 9 to 16 load position, font, size and style but not Tekst, so this method
            ' leaves T9 to T16 as they are. K9_Click to K16_Click copy these values into the Dane
            ' edit boxes.
            X9 = Tabela.Fields("X").Value
            Y9 = Tabela.Fields("Y").Value
            Font9 = Tabela.Fields("Czcionka").Value
            Size9 = Tabela.Fields("Wielkosc").Value
            Styl9 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 9", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        ' The field value is converted to a string before the comparison, so a Num of 10 must read
        ' back as exactly "10".
        If test = "10" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch10.Checked = True
            Else
                ch10.Checked = False
            End If
            X10 = Tabela.Fields("X").Value
            Y10 = Tabela.Fields("Y").Value
            Font10 = Tabela.Fields("Czcionka").Value
            Size10 = Tabela.Fields("Wielkosc").Value
            Styl10 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 10", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "11" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch11.Checked = True
            Else
                ch11.Checked = False
            End If
            X11 = Tabela.Fields("X").Value
            Y11 = Tabela.Fields("Y").Value
            Font11 = Tabela.Fields("Czcionka").Value
            Size11 = Tabela.Fields("Wielkosc").Value
            Styl11 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 11", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "12" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch12.Checked = True
            Else
                ch12.Checked = False
            End If
            X12 = Tabela.Fields("X").Value
            Y12 = Tabela.Fields("Y").Value
            Font12 = Tabela.Fields("Czcionka").Value
            Size12 = Tabela.Fields("Wielkosc").Value
            Styl12 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 12", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "13" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch13.Checked = True
            Else
                ch13.Checked = False
            End If
            X13 = Tabela.Fields("X").Value
            Y13 = Tabela.Fields("Y").Value
            Font13 = Tabela.Fields("Czcionka").Value
            Size13 = Tabela.Fields("Wielkosc").Value
            Styl13 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 13", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "14" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch14.Checked = True
            Else
                ch14.Checked = False
            End If
            X14 = Tabela.Fields("X").Value
            Y14 = Tabela.Fields("Y").Value
            Font14 = Tabela.Fields("Czcionka").Value
            Size14 = Tabela.Fields("Wielkosc").Value
            Styl14 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 14", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        If test = "15" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch15.Checked = True
            Else
                ch15.Checked = False
            End If
            X15 = Tabela.Fields("X").Value
            Y15 = Tabela.Fields("Y").Value
            Font15 = Tabela.Fields("Czcionka").Value
            Size15 = Tabela.Fields("Wielkosc").Value
            Styl15 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 15", MsgBoxStyle.Critical, "Zalvanix")
        End If
        Tabela.MoveNext()
        test = Tabela.Fields("Num").Value
        ' This is the last block, so any rows after the seventeenth are never read.
        If test = "16" Then
            test = Tabela.Fields("Stan").Value
            If test = "1" Then
                ch16.Checked = True
            Else
                ch16.Checked = False
            End If
            X16 = Tabela.Fields("X").Value
            Y16 = Tabela.Fields("Y").Value
            Font16 = Tabela.Fields("Czcionka").Value
            Size16 = Tabela.Fields("Wielkosc").Value
            Styl16 = Tabela.Fields("Styl").Value

        Else
            MsgBox("Błąd pobierania danych 16", MsgBoxStyle.Critical, "Zalvanix")
        End If


        ' The recordset is closed before the connection it was opened on.
        Tabela.Close()
        ' The method reaches this point even when some blocks warned, because warnings never end
        ' it early. The form can then hold a mix of newly loaded and earlier values.
        Baza.Close()
        ' Releasing Baza drops this method's reference; each call opens a fresh connection.
        Baza = Nothing
    End Sub
#End Region

End Class
