''' <summary>
''' The README's example: a host form that shows BEA_FunktionDetail for the number on its command
''' line and opens a double-clicked linked record of type Funktionstelle, in a new window when
''' Ctrl is held.
''' </summary>
Module Program

    Sub Main(args As String())
        Application.Run(Zeige(If(args.Length > 0, CInt(args(0)), 1)))
    End Sub

    Function Zeige(nr As Integer) As Form
        Dim f As New Form With {.Text = "Funktionstelle " & nr, .ClientSize = New Size(640, 700)}
        Dim detail As New _FunktionDetail.BEA_FunktionDetail With {.Dock = DockStyle.Fill}
        f.Controls.Add(detail)
        detail.FunktionNr = nr
        AddHandler detail.Beziehungen_DoubleClicked,
            Sub(key As Integer, typ As String, neuesFenster As Boolean)
                If typ <> "Funktionstelle" Then Return
                If neuesFenster Then
                    Zeige(key).Show()
                Else
                    detail.FunktionNr = key
                    f.Text = "Funktionstelle " & key
                End If
            End Sub
        Return f
    End Function

End Module
