''' <summary>
''' Rebuilds the message grid from the stored message count and names, and enables the add and
''' delete buttons to suit that count.
''' </summary>
Module Dmessage
    Public Sub AFmessageDGV_init()
        Dim i As Integer
        Forminit = True
        With AFML.DGV
            .Rows.Clear()
            ' With zero messages the grid is left empty and no row is selected.
            If EMLnum > 0 Then
                For i = 0 To EMLnum - 1
                    .Rows.Add(1)
                    .Rows(i).Cells(0).Value = i + 1
                    ' EMLP maps each row position to a slot in EMLNamebuf, so rows list names in
                    ' EMLP order.
                    .Rows(i).Cells(1).Value = EMLNamebuf(EMLP(i))
                    .Rows(i).Height = DGVHeight
                Next i
                EMLDGV = 0
                ' Selecting the first cell is safe here because EMLnum > 0 guarantees row 0
                ' exists.
                .Rows(0).Cells(0).Selected = True
            End If
        End With
        Forminit = False
    End Sub
    Public Sub AFmessagesetup(ByVal RI As Object)
        With AFML
            Select Case EMLnum
                ' Delete is disabled only when one message remains, while every other count,
                ' EMLmax included, enables both buttons.
                Case 1
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = False
                Case EMLmax
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = True
                Case Else
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = True
            End Select
        End With
    End Sub
    Public Sub AFML_BNset()
        With AFML
            Select Case EMLnum
                Case 1
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = False
                Case EMLmax
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = True
                Case Else
                    .BNAdd.Enabled = True
                    .BNdel.Enabled = True
            End Select
        End With
    End Sub
End Module
