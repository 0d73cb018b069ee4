Imports Npgsql

Public Class Sistemas
    Private Sub Sistemas_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This computer's name, then every other kind but MAQ, whose rows are the computer's
        ' field list.
        ListBox1.Items.Add(My.Computer.Name.ToUpper)
        Using conec As New NpgsqlConnection(driver())
            ' Leaving out the computer's own name keeps it from showing twice when parametros
            ' already holds rows saved under it; MAQ rows are left out for the reason above.
            Using cmd As New NpgsqlCommand("select distinct tipo from parametros where tipo <> @maq and tipo <> @maquina order by tipo", conec)
                cmd.Parameters.AddWithValue("@maq", "MAQ")
                cmd.Parameters.AddWithValue("@maquina", My.Computer.Name.ToUpper)
                conec.Open()
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        ListBox1.Items.Add(rd("tipo"))
                    End While
                End Using
            End Using
        End Using
    End Sub

    Private Sub ListBox1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles ListBox1.DoubleClick
        ' A double click away from any item leaves SelectedItem Nothing, and then no form opens.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        Dim f As New Form1
        f.tipo = ListBox1.SelectedItem
        ' ShowDialog blocks until Form1 closes.
        f.ShowDialog()
    End Sub
End Class
