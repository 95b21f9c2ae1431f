''' <summary>
''' Runs the same add, edit, delete and refused-input steps against both product forms, so they are
''' held to the same behaviour.
''' </summary>
Public Class ProductsTests
    <Theory>
    <InlineData(GetType(Products))>
    <InlineData(GetType(ProductsWithLinq))>
    Public Sub AddEditDeleteAndRefusedInput(ByVal formType As Type)
        Dim form = CType(Activator.CreateInstance(formType), Form)
        form.Show()
        For Each product In {"Pen|15", "Ink|9"}
            Find(form, "TextBox1").Text = product.Split("|"c)(0)
            Find(form, "TextBox2").Text = product.Split("|"c)(1)
            Click(form, "btnSave")
            Assert.Contains(product, Rows(form))
        Next

        ' Save updates the product that Edit picked, whichever row is selected by then.
        SelectRow(form, "Pen|15")
        Click(form, "btnEdit")
        Assert.Equal("Pen", Find(form, "TextBox1").Text)
        ' Another row is selected before Save, so the update must go to the product that Edit
        ' picked.
        SelectRow(form, "Ink|9")
        Find(form, "TextBox1").Text = "Pencil"
        Find(form, "TextBox2").Text = "12"
        Click(form, "btnSave")
        Assert.Contains("Pencil|12", Rows(form))
        Assert.DoesNotContain("Pen|15", Rows(form))
        Assert.Contains("Ink|9", Rows(form))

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
        Find(form, "TextBox1").Text = "Pen"
        ' The empty price fails conversion and 40000 is above a Short's limit of 32767; both get
        ' the price warning and nothing is saved.
        For Each price In {"", "40000"}
            Find(form, "TextBox2").Text = price
            Assert.Equal({"لطفا قیمت را درست وارد کنید"}, Click(form, "btnSave"))
        Next
        Assert.Equal(count, Rows(form).Count)
        form.Close()
    End Sub
End Class
