' Builds a settings editor from the parametros table: Carga reads the rows for the current tipo
' and adds one label and one text box per row to Panel1, filling each box from the registry. When
' tipo equals the upper-cased machine name, the "MAQ" rows are loaded instead, and BOTONES adds a
' picker button beside each box. Guarda writes the values back to both the database and the
' registry, but only after the user confirms through KryptonButton1. The lbl, txt and BTN arrays
' share indexes, so position X ties a label, a box and a button together.
Imports Npgsql
Imports System.Drawing.Printing

Public Class Form1
    Dim lbl() As Label
    Dim txt() As TextBox
    Dim BTN() As Button
    Public tipo As String
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Carga()
    End Sub
    Private Sub Carga()
        Dim tbl As New DataTable
        Using conec As New NpgsqlConnection(driver())
            Using da As New NpgsqlDataAdapter("select * from parametros where tipo =@tipo order by ""desc""", conec)
                ' For example, with tipo "PC01" on a machine named pc01, the query uses "MAQ"; any
                ' other tipo is passed through unchanged.
                da.SelectCommand.Parameters.AddWithValue("@tipo", If(tipo = My.Computer.Name.ToUpper, "MAQ", tipo))
                conec.Open()
                da.Fill(tbl)
                conec.Close()
            End Using
        End Using
        ' With zero rows this becomes ReDim to -1, which gives empty arrays, and the loop below
        ' never runs.
        ReDim lbl(tbl.Rows.Count - 1)
        ReDim txt(tbl.Rows.Count - 1)
        For X = 0 To tbl.Rows.Count - 1
            Dim r = tbl.Rows(X)
            lbl(X) = New Label
            lbl(X).Font = New Font("Arial", 14, FontStyle.Regular)
            lbl(X).AutoSize = False
            lbl(X).BackColor = Color.White
            lbl(X).Text = r("desc").ToString
            lbl(X).Top = (X * 40) + 20
            lbl(X).Left = 50
            lbl(X).Width = 200
            lbl(X).Parent = Panel1
            txt(X) = New TextBox
            txt(X).Font = New Font("Arial", 14, FontStyle.Regular)
            ' The row's nombre goes into Tag, and Guarda later uses it as both the database key
            ' and the registry key.
            txt(X).Tag = r("nombre").ToString
            txt(X).BackColor = Color.White
            txt(X).BorderStyle = BorderStyle.FixedSingle
            ' The box shows the registry value rather than the valor column, or empty if that key
            ' is missing.
            txt(X).Text = GetSetting("prendario", "keys", r("nombre").ToString, "")
            txt(X).Top = (X * 40) + 20
            txt(X).Left = 260
            txt(X).Width = Panel1.Width - 300
            txt(X).Parent = Panel1

        Next
        If tipo = My.Computer.Name.ToUpper Then BOTONES()

    End Sub
    Private Sub BOTONES()
        ReDim BTN(txt.Count - 1)
        For X = 0 To txt.Count - 1
            BTN(X) = New Button
            BTN(X).Text = "BUSCAR"
            BTN(X).Top = txt(X).Top
            ' The box is narrowed by 130 pixels to make room for the button and made read-only, so
            ' its value can only come from a dialog.
            txt(X).Width = txt(X).Width - 130
            txt(X).ReadOnly = True
            BTN(X).Width = 100
            BTN(X).Left = txt(X).Width + txt(X).Left + 15
            ' ACT_BTN reads this index back from Tag to reach the matching label and text box.
            BTN(X).Tag = X
            AddHandler BTN(X).Click, AddressOf ACT_BTN
            BTN(X).Parent = Panel1
            BTN(X).Visible = True
        Next
    End Sub
    Private Sub ACT_BTN(sender As Object, e As EventArgs)
        Dim archivo As New OpenFileDialog
        Dim impresora As New PrintDialog
        archivo.Filter = "Ejecutables | *.exe"
        ' The dialog is chosen from the label text. "EXE" is matched as written, the other two
        ' words after upper-casing. If nothing matches, the click does nothing.
        If lbl(sender.Tag).Text.Contains("EXE") Then
            If archivo.ShowDialog() = DialogResult.OK Then txt(sender.Tag).Text = archivo.FileName
        ElseIf lbl(sender.Tag).Text.ToUpper.Contains("IMPRESORA") Then
            If impresora.ShowDialog() = DialogResult.OK Then txt(sender.Tag).Text = impresora.PrinterSettings.PrinterName
        ElseIf lbl(sender.Tag).Text.ToUpper.Contains("UBICACION") Then
            Dim carpeta As New FolderBrowserDialog
            If carpeta.ShowDialog() = DialogResult.OK Then txt(sender.Tag).Text = carpeta.SelectedPath
        End If

    End Sub
    Private Sub Guarda()
        Const nom As String = "prendario"
        If tipo = My.Computer.Name.ToUpper Then
            Using conec As New NpgsqlConnection(driver())
                ' In machine mode, all rows for this machine are deleted and one is inserted per
                ' field, so rows loaded from "MAQ" are stored under the machine name. The same
                ' command object is reused by clearing its parameters and swapping its text.
                Using cmd As New NpgsqlCommand("delete from parametros where tipo = @tipo", conec)
                    cmd.Parameters.AddWithValue("@tipo", My.Computer.Name.ToUpper)
                    conec.Open()
                    cmd.ExecuteNonQuery()
                    For X = 0 To txt.Count - 1
                        cmd.Parameters.Clear()
                        cmd.CommandText = "insert into parametros (tipo,nombre,""desc"",valor) values (@tipo,@nombre,@desc,@valor)"
                        cmd.Parameters.AddWithValue("@tipo", My.Computer.Name.ToUpper)
                        cmd.Parameters.AddWithValue("@nombre", txt(X).Tag)
                        cmd.Parameters.AddWithValue("@desc", lbl(X).Text)
                        cmd.Parameters.AddWithValue("@valor", txt(X).Text)
                        cmd.ExecuteNonQuery()
                        Call SaveSetting(nom, "keys", txt(X).Tag, txt(X).Text)
                    Next
                    conec.Close()
                End Using
            End Using
            ' Each field is saved in the registry too, where Carga reads it back.
            Exit Sub
        End If
        ' Otherwise only existing rows matching nombre and tipo get a new valor, and no rows are
        ' inserted.
        Using conec As New NpgsqlConnection(driver())
            Using cmd As New NpgsqlCommand("update parametros set valor = @val where nombre = @nombre and tipo = @tipo", conec)
                conec.Open()
                For X = 0 To txt.Count - 1
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@val", txt(X).Text)
                    cmd.Parameters.AddWithValue("@nombre", txt(X).Tag)
                    cmd.Parameters.AddWithValue("@tipo", tipo)
                    cmd.ExecuteNonQuery()
                    Call SaveSetting(nom, "keys", txt(X).Tag, txt(X).Text)
                Next
                conec.Close()
            End Using
        End Using
    End Sub

    Private Sub KryptonButton1_Click(sender As System.Object, e As System.EventArgs) Handles KryptonButton1.Click
        If MsgBox("Esta Completamente Seguro que desea Aplicar los Cambios?", MsgBoxStyle.YesNo, "GUARDAR") = MsgBoxResult.Yes Then
            Call Guarda()
        End If
        Exit Sub
    End Sub
End Class
