<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the real Main form as the program does, as the default instance on a UI thread of its
''' own, and answers the modal dialogs that it shows so that no test hangs.
''' </summary>
Module Driver
    ''' <summary>The texts of the message boxes shown, each closed as it comes.</summary>
    Public ReadOnly Boxes As New List(Of String)
    ''' <summary>The connection texts that PasswordForm showed.</summary>
    Public ReadOnly Prompts As New List(Of String)
    ''' <summary>What is typed into PasswordForm before OK; Nothing presses Cancel.</summary>
    Public Password As String

    Sub New()
        ' Keep the user's own settings out of the tests' way.
        Dim strSettings As String = IO.Path.Combine(IO.Path.GetTempPath(), "frog-tests")
        If IO.Directory.Exists(strSettings) Then IO.Directory.Delete(strSettings, True)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strSettings)
    End Sub

    Public Function AppFile(ByVal strName As String) As String
        Return IO.Path.Combine(Frog.Helpers.AppDir(), strName)
    End Function

    Public Sub WriteLists(ByVal strConnections As String, ByVal strTemplates As String)
        IO.File.WriteAllText(AppFile("connections.txt"), strConnections)
        IO.File.WriteAllText(AppFile("templates.txt"), strTemplates)
    End Sub

    Public Function Lines(ByVal box As RichTextBox) As String()
        Return box.Text.Replace(vbCr, "").Split(vbLf)
    End Function

    ''' <summary>Runs body with Main open, then closes Main as the user would.</summary>
    Public Sub WithMain(ByVal body As Action(Of Frog.Main))
        Boxes.Clear()
        Prompts.Clear()
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Dim answerer As New System.Windows.Forms.Timer With {.Interval = 50}
                                 AddHandler answerer.Tick, AddressOf Answer
                                 answerer.Start()
                                 Try
                                     Dim main As Frog.Main = Frog.My.MyProject.Forms.Main
                                     main.Show()
                                     body(main)
                                     main.Close()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                                 answerer.Dispose()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If dialog.DialogResult <> DialogResult.None Then Continue For
            Dim prompt As Frog.PasswordForm = TryCast(dialog, Frog.PasswordForm)
            If prompt IsNot Nothing Then
                Prompts.Add(prompt.txtConnection.Text)
                prompt.txtPassword.Text = Password
                If Password Is Nothing Then prompt.btnCancel.PerformClick() Else prompt.btnOK.PerformClick()
            ElseIf dialog.GetType().Name = "MessageBoxForm" Then
                ' Mono draws the message itself and keeps it in this field.
                Boxes.Add(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                dialog.Close()
            End If
        Next
    End Sub
End Module
