Imports System.Diagnostics

Public Class Module1Tests
    ''' <summary>
    ''' A database error shows its message and ends the program, so the test runs in a child process:
    ''' the same test runner, on this test alone, with STORE_CHILD set.
    ''' </summary>
    <Fact>
    Public Sub DatabaseErrorShowsTheMessageAndEndsTheProgram()
        If Environment.GetEnvironmentVariable("STORE_CHILD") = "1" Then
            Dim form As New Orders
            form.Show()
            CType(Find(form, "ComboBox1"), ComboBox).SelectedIndex = -1
            Find(form, "Quantitytxt").Text = "1"
            Click(form, "btnSave", DialogResult.OK, AddressOf Console.WriteLine)
            Console.WriteLine("still running")
            Return
        End If
        Dim child As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, _
            String.Format("""{0}"" ""{1}"" -method {2}", Environment.GetCommandLineArgs()(0), New Uri(GetType(Module1Tests).Assembly.CodeBase).LocalPath, "MyStores.Tests.Module1Tests.DatabaseErrorShowsTheMessageAndEndsTheProgram"))
        child.UseShellExecute = False
        child.RedirectStandardOutput = True
        child.EnvironmentVariables("STORE_CHILD") = "1"
        Using running = Process.Start(child)
            Dim output = running.StandardOutput.ReadToEnd()
            running.WaitForExit()
            Assert.Contains("Error Connecting to Database: Incorrect syntax near ','.", output)
            Assert.DoesNotContain("still running", output)
            Assert.DoesNotContain("Total:", output)
        End Using
    End Sub
End Class
