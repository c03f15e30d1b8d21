Imports System.Windows.Forms

Public Class BindingTests

    <Fact>
    Public Sub A_bound_TextBox_follows_the_object_and_writes_back()
        Dim article As New MemArticle("Eple", 10)
        Using form As New Form, box As New TextBox
            form.Controls.Add(box)
            ' Text is bound to Name. The form is shown so that the binding is active before the
            ' first assertion.
            box.DataBindings.Add("Text", article, "Name")
            form.Show()
            Assert.Equal("Eple", box.Text)

            article.Name = "Pære"
            Assert.Equal("Pære", box.Text)

            ' Clear empties Name, and the bound box follows it to an empty string.
            article.Clear()
            Assert.Equal("", box.Text)

            box.Text = "Banan"
            ' ValidateChildren pushes the typed text back into the object's Name.
            form.ValidateChildren()
            Assert.Equal("Banan", article.Name)
        End Using
    End Sub

End Class
