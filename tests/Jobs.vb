Imports System.Reflection
Imports Npgsql
Imports WindowsApplication1
Imports Xunit

' The jobs of ../shared/jobs.md through the program's own forms, against the database that
' db.sh starts and Mono's registry. Each test removes the rows and keys it made.
Public Class Jobs
    Implements IDisposable

    ''' <summary>
    ''' Upper-cased like the name Sistemas adds to its list, so it matches that item and the tipo of
    ''' this computer's rows.
    ''' </summary>
    Private ReadOnly pc As String = Environment.MachineName.ToUpper

    ' Runs SQL with @p0, @p1... and returns its rows as "a|b;c|d".
    Private Shared Function Sql(text As String, ParamArray values() As String) As String
        Dim rows As New List(Of String)
        Using conec As New NpgsqlConnection(driver())
            Using cmd As New NpgsqlCommand(text, conec)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                conec.Open()
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        ' Each column goes through ToString, so a row ('MAQ', 'otro') becomes
                        ' "MAQ|otro"; with no rows the result is an empty string.
                        rows.Add(String.Join("|", Enumerable.Range(0, rd.FieldCount).Select(Function(c) rd(c))))
                    End While
                End Using
            End Using
        End Using
        Return String.Join(";", rows)
    End Function

    Private Shared Function Abre(tipo As String) As Form1
        ' Show, unlike ShowDialog, returns at once, so the test keeps running and can read the
        ' form's controls while it stays open.
        Dim f As New Form1 With {.tipo = tipo}
        f.Show()
        Return f
    End Function

    Private Shared Function Textos(Of T As Control)(f As Form1) As String
        ' Texts come in the order of Panel1.Controls, so the assertions check field order as well
        ' as content.
        Return String.Join(",", f.Panel1.Controls.OfType(Of T).Select(Function(c) c.Text))
    End Function

    Private Shared Sub Guarda(f As Form1)
        ' Guarda is a non-public instance method, reached through reflection; an exception inside
        ' it arrives wrapped in a TargetInvocationException.
        GetType(Form1).GetMethod("Guarda", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    ' Runs abre and closes the modal form it shows; returns that form, or Nothing if none.
    Private Shared Function Modal(abre As Action) As Form
        ' The forms open before abre runs; the first form not among them is taken as the modal
        ' one.
        Dim antes = Application.OpenForms.Cast(Of Form).ToList
        Dim visto As Form = Nothing
        ' A Windows Forms timer ticks through the message loop that ShowDialog keeps pumping, so
        ' the check runs while abre is still blocked.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               visto = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not antes.Contains(f))
                               ' Stopping first keeps a later tick from closing the form again;
                               ' closing it ends ShowDialog, so abre returns.
                               If visto IsNot Nothing Then t.Stop() : visto.Close()
                           End Sub
        t.Start()
        abre()
        t.Stop()
        Return visto
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray copies the list, since disposing a form removes it from OpenForms during the
        ' loop.
        For Each f In Application.OpenForms.Cast(Of Form).ToArray
            f.Dispose()
        Next
        ' Removes every inserted test row and the rows Guarda writes under this computer's name.
        Sql("delete from parametros where nombre like 'test%' or tipo = @p0", pc)
        For Each k In {"test_a", "test_b", "test_c", "test_exe", "test_imp"}
            Try
                ' DeleteSetting throws ArgumentException for a key that is absent, and not every
                ' test saves every key.
                DeleteSetting("prendario", "keys", k)
            Catch ex As ArgumentException
            End Try
        Next
    End Sub

    <Fact>
    Public Sub J1_Sistemas_lists_the_kinds_and_opens_Form1_for_the_chosen_one()
        ' Columns are tipo, nombre, desc, valor, in the order J6's select * returns them.
        Sql("insert into parametros values ('GENERAL', 'test_a', 'A', ''), ('MAQ', 'test_exe', 'EXE', '')")
        Dim s As New Sistemas
        s.Show()
        Dim kinds = s.ListBox1.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
        Assert.Contains("GENERAL", kinds)
        Assert.Contains(pc, kinds)
        Assert.DoesNotContain("MAQ", kinds)
        Dim dobleClic As Action = Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s.ListBox1, {EventArgs.Empty})
        ' A double click with no kind chosen opens nothing.
        Assert.Null(Modal(dobleClic))
        s.ListBox1.SelectedItem = "GENERAL"
        Dim f As Form1 = Modal(dobleClic)
        Assert.Equal("GENERAL", f.tipo)
        Assert.Contains("A", Textos(Of Label)(f).Split(","c))
    End Sub

    <Fact>
    Public Sub J2_a_kind_shows_labels_in_desc_order_and_its_registry_values()
        ' Bravo is inserted first, yet Alfa leads; the text boxes read registry keys, not valor,
        ' so keyless test_a is empty.
        Sql("insert into parametros values ('TEST', 'test_b', 'Bravo', 'x'), ('TEST', 'test_a', 'Alfa', 'y')")
        SaveSetting("prendario", "keys", "test_b", "valor b")
        Dim f = Abre("TEST")
        Assert.Equal("Alfa,Bravo", Textos(Of Label)(f))
        Assert.Equal(",valor b", Textos(Of TextBox)(f))
    End Sub

    <Fact>
    Public Sub J3_this_computer_shows_the_MAQ_fields_read_only_with_BUSCAR()
        Sql("insert into parametros values ('MAQ', 'test_exe', 'Ruta del EXE', ''), ('MAQ', 'test_imp', 'Impresora', '')")
        Dim f = Abre(pc)
        Dim txt = f.Panel1.Controls.OfType(Of TextBox).ToList
        Dim btn = f.Panel1.Controls.OfType(Of Button).ToList
        ' Tag holds the nombre; Impresora sorts before Ruta del EXE, and other MAQ rows are
        ' filtered out.
        Assert.Equal({"test_imp", "test_exe"}, txt.Select(Function(t) t.Tag.ToString).Where(Function(n) n.StartsWith("test")))
        Assert.All(txt, Sub(t) Assert.True(t.ReadOnly))
        Assert.Equal(txt.Select(Function(t) t.Top), btn.Select(Function(b) b.Top))
        Assert.All(btn, Sub(b) Assert.Equal("BUSCAR", b.Text))
    End Sub

    <Fact>
    Public Sub J4_BUSCAR_opens_the_picker_that_the_label_names()
        ' Digit prefixes fix the field order; the fourth label differs from the first only in the
        ' case of EXE and is expected to open no picker.
        Sql("insert into parametros values ('MAQ', 'test_a', '1 ruta del EXE', ''), ('MAQ', 'test_b', '2 IMPRESORA', ''), " &
            "('MAQ', 'test_c', '3 Ubicacion', ''), ('MAQ', 'test_d', '4 ruta del exe', '')")
        For Each k In {"test_a", "test_b", "test_c"}
            SaveSetting("prendario", "keys", k, "antes")
        Next
        Dim f = Abre(pc)
        Dim pickers = f.Panel1.Controls.OfType(Of Button).Take(4).Select(Function(b) Modal(AddressOf b.PerformClick)).ToList
        Assert.Equal({"Open", "Print", "Browse For Folder"}, pickers.Take(3).Select(Function(p) p.Text))
        Assert.Null(pickers(3))
        ' Each picker was closed without a choice, so its field keeps its value.
        Assert.Equal({"antes", "antes", "antes"}, f.Panel1.Controls.OfType(Of TextBox).Take(3).Select(Function(t) t.Text))
    End Sub

    <Fact>
    Public Sub J5_GUARDAR_for_a_kind_saves_valor_and_the_registry()
        ' The same nombre under MAQ must keep its valor, so the save touches only rows of the
        ' form's kind.
        Sql("insert into parametros values ('TEST', 'test_a', 'Alfa', 'viejo'), ('MAQ', 'test_a', 'Alfa', 'otro')")
        Dim f = Abre("TEST")
        f.Panel1.Controls.OfType(Of TextBox).Single.Text = "nuevo"
        Guarda(f)
        Assert.Equal("MAQ|otro;TEST|nuevo", Sql("select tipo, valor from parametros where nombre = 'test_a' order by tipo"))
        ' A new form shows nuevo, so the registry key test_a was written too.
        Assert.Equal("nuevo", Textos(Of TextBox)(Abre("TEST")))
    End Sub

    <Fact>
    Public Sub J6_GUARDAR_for_this_computer_replaces_its_rows()
        ' The row test_viejo under this computer's name must be gone after saving; txt(0) is the
        ' test_imp field, since Impresora sorts first.
        Sql("insert into parametros values ('MAQ', 'test_exe', 'Ruta del EXE', ''), ('MAQ', 'test_imp', 'Impresora', ''), (@p0, 'test_viejo', 'Viejo', 'v')", pc)
        Dim f = Abre(pc)
        Dim txt = f.Panel1.Controls.OfType(Of TextBox).ToList
        txt(0).Text = "HP"
        txt(1).Text = "/bin/a.exe"
        Guarda(f)
        ' Each new row copies nombre and desc from its MAQ row, with the typed text as valor.
        Assert.Equal(pc & "|test_imp|Impresora|HP;" & pc & "|test_exe|Ruta del EXE|/bin/a.exe",
                     Sql("select * from parametros where tipo = @p0 order by ""desc""", pc))
        Assert.Equal("HP,/bin/a.exe", Textos(Of TextBox)(Abre(pc)))
    End Sub
End Class
