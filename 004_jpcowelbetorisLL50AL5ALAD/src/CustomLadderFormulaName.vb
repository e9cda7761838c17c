' Restricts a text box to formula-name input and turns the text red when the name is invalid.
' KeyPress drops keystrokes that checkEnabledKeyChar rejects. TextChanged then re-checks the whole
' text: while the IME is disabled (ASCIIMode on), text that fails the encoding checks is replaced
' by BeforeText, the last text it stored. A name counts as complete only when it is non-empty,
' every character is a letter, digit, underscore, at sign or period, and it starts with a letter
' from A to Z in either case.
Imports System.ComponentModel

<Designer(GetType(CustomLadderFormulaName.TextBoxDesigner))> _
Public Class CustomLadderFormulaName
    Inherits TextBox
    Shadows ReadOnly Property Multiline As Integer
        Get
            Return MyBase.Multiline
        End Get
    End Property
    ''' <summary>
    ''' Backing field of ASCIIMode; the setter also switches ImeMode, and TextChanged tests ImeMode
    ''' rather than this flag.
    ''' </summary>
    Dim ASCIIFlag As Boolean
    ''' <summary>
    ''' Text stored at the end of each TextChanged, restored when a later change fails CheckText.
    ''' </summary>
    Dim BeforeText As String
    ''' <summary>
    ''' ForeColor captured at construction, reapplied whenever the text passes both name checks.
    ''' </summary>
    Dim DefaultColor As Color


    Public Sub New()

        ' Goes through the property setter so ImeMode is Disable from the start, which turns on
        ' the revert check in TextChanged.
        ASCIIMode = True
        BeforeText = Text
        DefaultColor = Me.ForeColor

    End Sub
    <CategoryAttribute("動作"), _
    DefaultValueAttribute(False), _
    System.ComponentModel.Description("入力文字列をASCIIに制限する")> _
    Property ASCIIMode As Boolean
        Get
            Return ASCIIFlag
        End Get
        Set(value As Boolean)
            ASCIIFlag = value
            If value Then
                Me.ImeMode = Windows.Forms.ImeMode.Disable
            Else
                Me.ImeMode = Windows.Forms.ImeMode.NoControl
            End If
        End Set
    End Property

    Private Function CheckText() As Boolean
        Dim ret As Boolean = True

        If ASCIIMode Then
            ret = CheckASCII()
        Else
            ret = CheckDoubleByteChars()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Requires no double-byte Shift_JIS characters and then an ASCII round trip that leaves the
    ''' text unchanged, since characters outside ASCII come back as '?'. Half-width katakana such as
    ''' ｱ is one Shift_JIS byte, so it passes the first test but fails this one.
    ''' </summary>
    Private Function CheckASCII() As Boolean

        Dim ret As Boolean = CheckDoubleByteChars()
        Dim asc1 As System.Text.Encoding = System.Text.Encoding.ASCII

        If ret Then
            Dim ascstr As String = asc1.GetString(asc1.GetBytes(Me.Text))

            If ascstr <> Me.Text Then
                ret = False
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Any character that needs two Shift_JIS bytes makes the byte count exceed the character
    ''' count, e.g. "Aあ" gives 3 bytes for 2 characters and returns False.
    ''' </summary>
    Private Function CheckDoubleByteChars() As Boolean
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim ret As Boolean = True
        Dim cnt As Integer
        cnt = enc.GetByteCount(Me.Text)

        If cnt > Me.Text.Length Then
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The caller must ensure the text is non-empty, as Text(0) is read unchecked. Codes &amp;H41
    ''' to &amp;H5A are A to Z, so "b" passes after upper-casing while "_" or "1" fails.
    ''' </summary>
    Private Function CheckFirstLetter() As Boolean
        Dim letter As Char, upperLetter As Char
        Dim ascCode As Integer
        Dim ret As Boolean = False

        letter = Me.Text(0)
        upperLetter = Char.ToUpper(letter)

        ascCode = Asc(upperLetter)

        If ascCode > &H40 And ascCode < &H5B Then
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The same two tests drive the red colouring in TextChanged.
    ''' </summary>
    Public ReadOnly Property CompleteName As Boolean
        Get
            Dim ret As Boolean = False
            If Me.TextLength > 0 Then
                If checkEnabledChar(Text) And CheckFirstLetter() Then
                    ret = True
                End If
            End If
            Return ret
        End Get
    End Property

    'Module側のメソッドは共通に使用する方法がなかったのでコピーでお茶を濁す;;共通にすると大仕事になりそうだ・・・
    Private Function checkEnabledChar(InputString As String) As Boolean
        Dim ret As Boolean = True

        Dim lengeh As Integer = 0
        Dim i As Integer

        If InputString.Length > 0 Then

            For i = lengeh To InputString.Length - 1
                ' Each one-character substring converts to the Char parameter; the loop stops at
                ' the first rejected character.
                If checkEnabledKeyChar(InputString.Substring(i, 1)) = False Then
                    ret = False
                    Exit For
                End If
            Next i
        End If

        Return ret
    End Function

    'Module側のメソッドは共通に使用する方法がなかったのでコピーでお茶を濁す;;共通にすると大仕事になりそうだ・・・
    Private Function checkEnabledKeyChar(ByVal InputChar As Char) As Boolean

        Dim ret As Boolean = False
        ' Every listed case falls out of the Select to ret = True; only Case Else returns False.
        ' Backspace is listed so KeyPress does not block deleting.
        Select Case InputChar
            Case "0"c To "9"c
            Case "a"c To "z"c
            Case "A"c To "Z"c
            Case "_"c
            Case "@"c
            Case "."c
            Case ChrW(Keys.Back)
            Case Else
                ret = False
                Exit Function
        End Select
        ret = True
        Return ret
    End Function

    Private Sub CustomLadderFormulaName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Cancels a key by replacing it with the null character, except codes 3, 22 and 24 from
        ' Ctrl+C, Ctrl+V and Ctrl+X, so pasted text is only checked afterwards in TextChanged.
        If checkEnabledKeyChar(e.KeyChar) = False AndAlso e.KeyChar <> ChrW(3) AndAlso e.KeyChar <> ChrW(22) AndAlso e.KeyChar <> ChrW(24) Then
            e.KeyChar = ChrW(0)
        End If
    End Sub

    Private Sub FormulaName_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged

        If Me.ImeMode = Windows.Forms.ImeMode.Disable Then
            If CheckText() = False Then
                ' Assigning Text re-enters this handler with the restored text before this call
                ' stores BeforeText.
                Me.Text = Me.BeforeText
            End If
        End If

        ' Colour is recomputed only for non-empty text, because CheckFirstLetter reads the first
        ' character.
        If Me.TextLength > 0 Then
            Dim textColor As Color = DefaultColor

            If Not checkEnabledChar(Me.Text) Then
                textColor = Color.Red
            End If

            If Not CheckFirstLetter() Then
                textColor = Color.Red
            End If

            Me.ForeColor = textColor
        End If

        BeforeText = Me.Text
    End Sub

    Friend Class TextBoxDesigner
        Inherits Windows.Forms.Design.ControlDesigner
        ''' <summary>
        ''' Instances placed by the designer start empty with MaxLength 5.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            Dim TextBox As TextBox = CType(Control, TextBox)

            MyBase.InitializeNewComponent(defaultValues)

            TextBox.Text = ""
            TextBox.MaxLength = 5

        End Sub

        Protected Overrides Sub PostFilterProperties(ByVal Properties As _
            System.Collections.IDictionary)

            ' Hides these from the property grid so designer-generated code keeps the
            ' constructor's settings.
            Properties.Remove("Multiline")
            Properties.Remove("ImeMode")
            Properties.Remove("ASCIIMode")

        End Sub

    End Class
End Class
