Imports System.Diagnostics

Public Class Module1Tests
    ''' <summary>
    ''' A database error shows its message and ends the program, so the test runs in a child process:
    ''' the same test runner, on this test alone, with STORE_CHILD set to the fault: an error in the SQL,
    ''' or a server that is gone when Save is pressed.
    ''' </summary>
    <Theory>
    <InlineData("syntax", "Error Connecting to Database: Incorrect syntax near ','.")>
    <InlineData("server down", "Error Connecting to Database: ")>
    Public Sub DatabaseErrorShowsTheMessageAndEndsTheProgram(ByVal fault As String, ByVal message As String)
        If Environment.GetEnvironmentVariable("STORE_CHILD") IsNot Nothing Then
            If Environment.GetEnvironmentVariable("STORE_CHILD") <> fault Then Return
            Dim form As New Orders
            form.Show()
            If fault = "syntax" Then
                CType(Find(form, "ComboBox1"), ComboBox).SelectedIndex = -1
            Else
                GetType(Orders).Assembly.GetType("MyStores.Module1").GetField("connectionString").SetValue(Nothing, "Data Source=Localhost,1;Initial Catalog=Store;Integrated Security=True;Connect Timeout=1")
            End If
            Find(form, "Quantitytxt").Text = "1"
            Click(form, "btnSave", DialogResult.OK, AddressOf Console.WriteLine)
            Console.WriteLine("still running")
            Return
        End If
        Dim child As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, _
            String.Format("""{0}"" ""{1}"" -method {2}", Environment.GetCommandLineArgs()(0), New Uri(GetType(Module1Tests).Assembly.CodeBase).LocalPath, "MyStores.Tests.Module1Tests.DatabaseErrorShowsTheMessageAndEndsTheProgram"))
        child.UseShellExecute = False
        child.RedirectStandardOutput = True
        child.EnvironmentVariables("STORE_CHILD") = fault
        Using running = Process.Start(child)
            Dim output = running.StandardOutput.ReadToEnd()
            running.WaitForExit()
            Assert.Contains(output.Split(ControlChars.Lf), Function(line) line.StartsWith(message))
            Assert.DoesNotContain("still running", output)
            Assert.DoesNotContain("Total:", output)
        End Using
    End Sub
End Class
