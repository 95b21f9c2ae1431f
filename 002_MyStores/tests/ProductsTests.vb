Public Class ProductsTests
    <Theory>
    <InlineData(GetType(Products))>
    <InlineData(GetType(ProductsWithLinq))>
    Public Sub AddEditDeleteAndEmptyName(ByVal formType As Type)
        Dim form = CType(Activator.CreateInstance(formType), Form)
        form.Show()
        Find(form, "TextBox1").Text = "Pen"
        Find(form, "TextBox2").Text = "15"
        Click(form, "btnSave")
        Assert.Contains("Pen|15", Rows(form))

        SelectRow(form, "Pen|15")
        Click(form, "btnEdit")
        Assert.Equal("Pen", Find(form, "TextBox1").Text)
        Find(form, "TextBox1").Text = "Pencil"
        Find(form, "TextBox2").Text = "12"
        Click(form, "btnSave")
        Assert.Contains("Pencil|12", Rows(form))
        Assert.DoesNotContain("Pen|15", Rows(form))

        SelectRow(form, "Pencil|12")
        Click(form, "btnDel", DialogResult.No)
        Assert.Contains("Pencil|12", Rows(form))
        Click(form, "btnDel", DialogResult.Yes)
        Assert.DoesNotContain("Pencil|12", Rows(form))
        Assert.Equal(0, Query("select * from Products where Product_name = 'Pencil'").Rows.Count)

        Dim count = Rows(form).Count
        Find(form, "TextBox1").Text = ""
        Find(form, "TextBox2").Text = "3"
        Assert.Equal({"لطفا نام را وارد کنید"}, Click(form, "btnSave"))
        Assert.Equal(count, Rows(form).Count)
        form.Close()
    End Sub
End Class
