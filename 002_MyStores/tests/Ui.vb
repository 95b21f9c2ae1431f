Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Drives the program's forms as a user would: clicks their buttons and answers the message boxes
''' that a click shows, from inside the box's modal loop.
''' </summary>
Module Ui
    Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Function OpenForm(ByVal name As String) As Form
        Return Application.OpenForms.OfType(Of Form)().LastOrDefault(Function(f) f.GetType().Name = name)
    End Function

    ''' <summary>
    ''' Clicks the button, answers every message box with answer, and returns their texts; seen, if
    ''' given, gets each text before its box is answered.
    ''' </summary>
    Function Click(ByVal form As Form, ByVal button As String, Optional ByVal answer As DialogResult = DialogResult.Yes, _
                   Optional ByVal seen As Action(Of String) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim answered As New List(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" And Not answered.Contains(f)).ToList()
                                       answered.Add(box)
                                       shown.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       If seen IsNot Nothing Then seen(shown.Last())
                                       box.DialogResult = answer
                                   Next
                               End Sub
        timer.Start()
        Try
            CType(Find(form, button), Button).PerformClick()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function

    ''' <summary>The grid's rows, each as the text of its visible cells.</summary>
    Function Rows(ByVal form As Form) As List(Of String)
        Dim grid = CType(Find(form, "DataGridView1"), DataGridView)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Where(Function(c) c.OwningColumn.Visible).Select(Function(c) Convert.ToString(c.Value)))).ToList()
    End Function

    Sub SelectRow(ByVal form As Form, ByVal text As String)
        Dim grid = CType(Find(form, "DataGridView1"), DataGridView)
        grid.CurrentCell = grid.Rows(Rows(form).IndexOf(text)).Cells(1)
    End Sub

    Function Query(ByVal sql As String) As DataTable
        Dim table As New DataTable
        Using adapter As New SqlDataAdapter(sql, "Data Source=Localhost;Initial Catalog=Store;Integrated Security=True")
            adapter.Fill(table)
        End Using
        Return table
    End Function
End Module
