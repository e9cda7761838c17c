Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_LAD
Imports Xunit

''' <summary>Custom ladder files (.lcf) and their password, through the plug-in as the host calls it.</summary>
Public Class CustomLadderTests

    ''' <summary>A custom ladder saved where the plug-in keeps them</summary>
    Private Shared Function SaveCustomLadder(ByVal ed As Editor, ByVal password As String) As String
        ' Three arguments with a formula and a mnemonic. The caller chooses the password; the
        ' empty string is used for none.
        Dim command As New CustomLadderCommand With {.Name = "ADD2", .ArgumentCount = 3, .Expression = "A1+A2", .Nimonicc = "LD @1@", .Password = password, .Comment = "sum"}
        ' The path comes from the plug-in, so its file list and loader look in the same place.
        Dim path As String = ed.Lad.CreateCustomLadderFilePath(command.Name)
        Assert.True(command.Save(path))
        Return path
    End Function

    <Fact>
    Public Sub SavesAndLoadsACustomLadderFile()
        Using ed As New Editor()
            Dim path As String = SaveCustomLadder(ed, String.Empty)
            ' The raw file must not contain the formula as plain text. It comes back only through
            ' Load.
            Assert.DoesNotContain("A1+A2", IO.File.ReadAllText(path))
            Dim loaded As New CustomLadderCommand
            Assert.True(loaded.Load(path))
            Assert.Equal("ADD2", loaded.Name)
            Assert.Equal(3, loaded.ArgumentCount)
            Assert.Equal("A1+A2", loaded.Expression)
            ' The saved path must appear in the plug-in's list of custom ladder files.
            Assert.Contains(path, ed.Lad.GetListpathCustomLadderFiles(False))
        End Using
    End Sub

    <Fact>
    Public Sub ExportsAndImportsACustomLadderFile()
        Using ed As New Editor()
            Dim path As String = SaveCustomLadder(ed, String.Empty)
            Dim exported As String = IO.Path.Combine(ed.Data, "ADD2.lcf")
            ' When the select dialog opens modally, the actor timer selects the first entry and
            ' clicks Export.
            ed.OnDialog("CustomLadderSelectDialog") = Sub(f)
                                                          Editor.Find(Of ListView)(f, "ListViewCustomList").Items(0).Selected = True
                                                          Editor.Find(Of Button)(f, "ButtonExport").PerformClick()
                                                      End Sub
            ' Answers the save dialog that Export opens with the path inside the data folder.
            ed.AnswerFileDialog(exported)
            Assert.True(ed.Lad.CustomLadderExport(True, ed.Data, New List(Of String)))
            Assert.True(IO.File.Exists(exported))
            ' Removes the plug-in's copy, so the import must recreate it at the same path.
            IO.File.Delete(path)
            ' Without this, the export action would run again on any select dialog the import
            ' opens.
            ed.OnDialog.Remove("CustomLadderSelectDialog")
            ed.AnswerFileDialog(exported)
            Dim sheets As IL5A_LAD.LadderClass() = ed.Lad.LadderData.LadderCampasData
            ' Imports the exported file, chosen through the file dialog answered just above.
            Assert.True(ed.Lad.CustomLadderImport(True, ed.Data, sheets))
            Assert.Contains(path, ed.Lad.GetListpathCustomLadderFiles(False))
            Assert.Contains(ed.Messages, Function(m) m.Contains("were imported"))
        End Using
    End Sub

    <Fact>
    Public Sub CreatesANewCustomLadderFromItsFormula()
        Using ed As New Editor()
            ' New in the select dialog opens the formula form handled below.
            ed.OnDialog("CustomLadderSelectDialog") = Sub(f) Editor.Find(Of Button)(f, "ButtonNew").PerformClick()
            ed.OnDialog("CustomLadderFormulaEditForm") = Sub(f)
                                                             Editor.Find(Of TextBox)(f, "FormulaName").Text = "SUB2"
                                                             ' Index 2 gives an ArgumentCount of 2, as asserted
                                                             ' after loading.
                                                             Editor.Find(Of ComboBox)(f, "ArgumentComboBox").SelectedIndex = 2
                                                             ' The spaces typed here are not kept; the stored
                                                             ' expression is "ARGU01-ARGU02".
                                                             Editor.Find(Of TextBox)(f, "MathText").Text = "ARGU01 - ARGU02"
                                                             Editor.Find(Of Button)(f, "OK_Button").PerformClick()
                                                         End Sub
            ' Starts from the host's Ladder menu, as a user does.
            DirectCast(ed.Host.MainMenuStrip.Items("LadderMenu"), ToolStripMenuItem).DropDownItems("CustomLadderEditMenuItem").PerformClick()
            Dim loaded As New CustomLadderCommand
            Assert.True(loaded.Load(ed.Lad.CreateCustomLadderFilePath("SUB2")))
            Assert.Equal(2, loaded.ArgumentCount)
            Assert.Equal("ARGU01-ARGU02", loaded.Expression)
            ' A regular expression: loads of both arguments, MINUS, then LD PLS1, with any
            ' whitespace between them.
            Assert.Matches("LD ARGU01\s+LD ARGU02\s+MINUS\s+LD PLS1", loaded.Nimonicc)
        End Using
    End Sub

    ''' <summary>Edit of a custom ladder with a password: the select dialog, then the host's password dialog.</summary>
    Private Shared Function EditWithPassword(ByVal entered As String, ByRef editorOpened As Boolean) As Boolean
        Using ed As New Editor()
            ' Saved with the password "secret". Each call uses its own editor and data folder.
            SaveCustomLadder(ed, "secret")
            Dim opened As Boolean = False
            ' Selects the only custom ladder and clicks Edit. The password dialog then gets the
            ' entered text.
            ed.OnDialog("CustomLadderSelectDialog") = Sub(f)
                                                          Dim list As ListView = Editor.Find(Of ListView)(f, "ListViewCustomList")
                                                          list.Items(0).Selected = True
                                                          Editor.Find(Of Button)(f, "ButtonEdit").PerformClick()
                                                      End Sub
            ed.OnDialog("PasswordDialog") = Sub(f)
                                                Editor.Find(Of TextBox)(f, "Password").Text = entered
                                                Editor.Find(Of Button)(f, "OK").PerformClick()
                                            End Sub
            ' Runs only if the password was accepted. It records that the form opened and closes
            ' it.
            ed.OnDialog("CustomLadderFormulaEditForm") = Sub(f)
                                                             opened = True
                                                             f.Close()
                                                         End Sub
            Dim sheets As IL5A_LAD.LadderClass() = ed.Lad.LadderData.LadderCampasData
            ' The return value is not used. The outcome is read from the recorded messages and the
            ' opened flag.
            Dim result As Boolean = ed.Lad.CustomLadderEdit(New List(Of String), sheets)
            editorOpened = opened
            ' True when the closer recorded a "password is wrong" message box.
            Return ed.Messages.Any(Function(m) m.Contains("password is wrong"))
        End Using
    End Function

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        Dim opened As Boolean
        ' A wrong password must produce the message and must not open the formula form.
        Assert.True(EditWithPassword("guess", opened))
        Assert.False(opened)
    End Sub

    <Fact>
    Public Sub TheRightPasswordOpensTheFormula()
        Dim opened As Boolean
        ' The right password opens the form with no wrong-password message.
        Assert.False(EditWithPassword("secret", opened))
        Assert.True(opened)
    End Sub
End Class
