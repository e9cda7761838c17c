' Holds the table of operators and functions that expression text is matched against. Each entry
' carries a mnemonic, a sign flag, a priority, an argument count, an Operat flag and an
' IsFahrenheit flag. The folder constructor reads the table from an XML file named after the type.
' If that file is missing, unreadable or older than the version in code, it falls back to the
' built-in defaults and writes them out. The public methods are linear lookups by entry name, each
' with a fixed fallback for unknown names.
Imports System.IO
Imports System.Xml.Serialization

Public Class CustomLadderCommandTable

    ''' <summary>
    ''' Load compares this against the version stored in the file; raising it causes any saved table
    ''' with a lower version to be discarded and replaced by the defaults.
    ''' </summary>
    Public Version As String = New System.Version(1, 1, 2).ToString
    Public TableData() As ItemList

    ''' <summary>
    ''' One table row: Name is the text matched in expressions, and Mnemonic is what GetMnemonic
    ''' returns for it. The public fields are written and read by XmlSerializer as elements.
    ''' </summary>
    Public Structure ItemList
        Public Name As String
        Public Mnemonic As String
        Public Sign As Boolean
        Public Priority As UInt32
        Public ArgumentSize As UInt32
        Public Operat As Boolean
        Public IsFahrenheit As Boolean

        Public Sub New(ByVal Name As String, ByVal Mnemonic As String, ByVal Sign As Boolean, _
                       ByVal Priority As UInt32, ByVal ArgumentSize As UInt32, ByVal Operat As Boolean, _
                       ByVal IsFahrenheit As Boolean)
            Me.Name = Name
            Me.Mnemonic = Mnemonic
            Me.Sign = Sign
            Me.Priority = Priority
            Me.ArgumentSize = ArgumentSize
            Me.Operat = Operat
            Me.IsFahrenheit = IsFahrenheit
        End Sub
    End Structure

    ''' <summary>
    ''' XmlSerializer creates instances through this parameterless constructor. It leaves TableData
    ''' Nothing, so the lookups below need a table set by the other constructor or by
    ''' deserialization.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal AppDataPath As String)
        Dim FileName As String
        Dim CustomLadderCommandTable As CustomLadderCommandTable
        Dim TableFileName As String
        ' The extension is appended to the runtime type name, e.g. folder "C:\Data" gives
        ' "C:\Data\CustomLadderCommandTable.xml".
        FileName = Path.ChangeExtension(Me.GetType.Name, "xml")
        TableFileName = Path.Combine(AppDataPath, FileName)
        CustomLadderCommandTable = Me
        ' Load runs with Message False, so a missing or broken file falls back silently. Save's
        ' result is ignored; a failed write only shows its message box.
        If CustomLadderCommandTable.Load(TableFileName, False) = False Then
            Me.SetDefaultTabel()
            Me.Save(TableFileName)
        End If
    End Sub

    Private Sub SetDefaultTabel()
        ' Row order matters to SearchCommand, which takes the first matching name. "PLN21" and
        ' "PLN22" come before "PLN2", so the text "PLN21" resolves to PLN21 rather than to PLN2
        ' followed by "1". Only "+" and "-" have Sign set.
        Me.TableData = New CustomLadderCommandTable.ItemList() {New CustomLadderCommandTable.ItemList("+", "PLUS", True, 3, 2, True, False), _
                                                                New CustomLadderCommandTable.ItemList("-", "MINUS", True, 3, 2, True, False), _
                                                                New CustomLadderCommandTable.ItemList("*", "MUL", False, 2, 2, True, False), _
                                                                New CustomLadderCommandTable.ItemList("/", "DIV", False, 2, 2, True, False), _
                                                                New CustomLadderCommandTable.ItemList("SQRF", "SQRF", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("ABS", "ABS", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("EXP", "EXP", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PWR", "PWR", False, 1, 2, False, False), _
                                                                New CustomLadderCommandTable.ItemList("LN", "LN", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("LOG", "LOG", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("RATIO", "RATIO", False, 1, 3, False, False), _
                                                                New CustomLadderCommandTable.ItemList("RECIP", "RECIP", False, 1, 3, False, False), _
                                                                New CustomLadderCommandTable.ItemList("HSL", "HSL", False, 1, 2, False, False), _
                                                                New CustomLadderCommandTable.ItemList("LSL", "LSL", False, 1, 2, False, False), _
                                                                New CustomLadderCommandTable.ItemList("HLM", "HLM", False, 1, 2, False, False), _
                                                                New CustomLadderCommandTable.ItemList("LLM", "LLM", False, 1, 2, False, False), _
                                                                New CustomLadderCommandTable.ItemList("LIMIT", "LIMIT", False, 1, 3, False, False), _
                                                                New CustomLadderCommandTable.ItemList("MAX", "MAX", False, 1, 5, False, False), _
                                                                New CustomLadderCommandTable.ItemList("MIN", "MIN", False, 1, 5, False, False), _
                                                                New CustomLadderCommandTable.ItemList("AVE", "AVE", False, 1, 5, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN21", "PLN2 1", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN22", "PLN2 2", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN1", "PLN 1", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN2", "PLN 2", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN3", "PLN 3", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("PLN4", "PLN 4", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("ILN1", "ILN 1", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("ILN2", "ILN 2", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("ILN3", "ILN 3", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("ILN4", "ILN 4", False, 1, 1, False, False), _
                                                                New CustomLadderCommandTable.ItemList("(", "", False, 0, 0, False, False), _
                                                                New CustomLadderCommandTable.ItemList(")", "", False, 3, 0, True, False), _
                                                                New CustomLadderCommandTable.ItemList(",", "", False, 3, 0, True, False)}
    End Sub

    Private Function Load(ByRef TableFileName As String, Optional ByRef Message As Boolean = False) As Boolean

        Dim fs As FileStream = Nothing
        Load = True
        Try
            Dim xs As XmlSerializer = New XmlSerializer(GetType(CustomLadderCommandTable))
            fs = New FileStream(TableFileName, FileMode.Open, FileAccess.Read)

            Dim DeserializeData As CustomLadderCommandTable = CType(xs.Deserialize(fs), CustomLadderCommandTable)
            Dim CurrentVer As Version
            Dim CurrentTableSettingVer As Version
            CurrentVer = New Version(DeserializeData.Version)
            CurrentTableSettingVer = New Version(Me.Version)
            ' A file with a lower version is rejected, e.g. a saved "1.1.0" against "1.1.2"; an
            ' equal or higher version is accepted and its version string is kept.
            If CurrentTableSettingVer.CompareTo(CurrentVer) > 0 Then
                Load = False
                Exit Function
            End If
            Me.TableData = DeserializeData.TableData
            Me.Version = DeserializeData.Version
        Catch FileException As IOException
            Load = False
            If Message = True Then
                MessageBox.Show(FileException.Message, "File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch FormatException As InvalidOperationException
            Load = False
            fs.Close()
            If Message = True Then
                MessageBox.Show(FormatException.Message, "Xml Serialize Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            If Not IsNothing(fs) Then
                fs.Close()
            End If
        End Try

    End Function

    Private Function Save(ByRef TableFileName As String) As Boolean
        Dim xs As XmlSerializer
        Dim fs As FileStream = Nothing
        Save = True
        Try
            xs = New XmlSerializer(GetType(CustomLadderCommandTable))
            ' FileMode.Create truncates an existing file, so the whole table is rewritten.
            fs = New FileStream(TableFileName, FileMode.Create)
            xs.Serialize(fs, Me)
        Catch FileException As IOException
            Save = False
            MessageBox.Show(FileException.Message, "File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch FormatException As InvalidOperationException
            Save = False
            MessageBox.Show(FormatException.Message, "Xml Serialize Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not IsNothing(fs) Then
                fs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Scans rows in order for a name occurring in Text at Index. On the first match, Index moves
    ''' past the name and the name is returned. If SignFlag is set and the matched row is a sign
    ''' row, the search stops and returns Nothing with Index unchanged. E.g. Text "A+B" at Index 1:
    ''' without SignFlag, Index becomes 2 and "+" is returned; with SignFlag, the result is Nothing.
    ''' No match also returns Nothing.
    ''' </summary>
    Public Function SearchCommand(ByVal Text As String, ByRef Index As Integer, ByVal SignFlag As Boolean) As String
        Dim I As Integer
        Dim TmpString As String
        Dim TmpLength As Integer
        SearchCommand = Nothing
        For I = 0 To Me.TableData.Length - 1
            TmpLength = Me.TableData(I).Name.Length
            ' Keeps Substring from running past the end of Text.
            If (Text.Length >= Index + TmpLength) Then
                TmpString = Text.Substring(Index, TmpLength)
                If Me.TableData(I).Name = TmpString Then
                    If Me.CheckSign(I, SignFlag) = True Then
                        Exit For
                    End If
                    Index = Index + TmpLength
                    SearchCommand = Me.TableData(I).Name
                    Exit For
                End If
            End If
        Next
    End Function

    Public Function GetPriority(ByVal OperationName As String) As UInt32
        Dim I As Integer
        ' Unknown names fall back to priority 3, argument size 3, Operat True and an empty
        ' mnemonic; the first row with a matching name wins.
        GetPriority = 3
        For I = 0 To Me.TableData.Length - 1
            If Me.TableData(I).Name = OperationName Then
                GetPriority = Me.TableData(I).Priority
                Exit For
            End If
        Next
    End Function

    Public Function GetArgumentSize(ByVal OperationName As String) As Integer
        Dim I As Integer
        GetArgumentSize = 3
        For I = 0 To Me.TableData.Length - 1
            If Me.TableData(I).Name = OperationName Then
                ' ArgumentSize is unsigned; CInt throws OverflowException above Integer.MaxValue.
                GetArgumentSize = CInt(Me.TableData(I).ArgumentSize)
                Exit For
            End If
        Next
    End Function

    Public Function GetOperat(ByVal OperationName As String) As Boolean
        Dim I As Integer
        GetOperat = True
        For I = 0 To Me.TableData.Length - 1
            If Me.TableData(I).Name = OperationName Then
                GetOperat = Me.TableData(I).Operat
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns True only when SignFlag is set and the row is marked as a sign, which in the default
    ''' table is true for "+" and "-" only.
    ''' </summary>
    Private Function CheckSign(ByVal Number As Integer, ByVal SignFlag As Boolean) As Boolean
        CheckSign = False
        If SignFlag Then
            CheckSign = Me.TableData(Number).Sign
        End If
    End Function

    Public Function GetMnemonic(ByVal OperationName As String) As String
        Dim I As Integer
        GetMnemonic = ""
        For I = 0 To Me.TableData.Length - 1
            If Me.TableData(I).Name = OperationName Then
                GetMnemonic = Me.TableData(I).Mnemonic
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the names of rows flagged IsFahrenheit, in table order; with the default table the
    ''' list is empty, since every default row has the flag False.
    ''' </summary>
    Public Function GetIsFahrenheit() As List(Of String)
        Dim FahrenheitList As New List(Of String)
        For I As Integer = 0 To Me.TableData.Length - 1
            If Me.TableData(I).IsFahrenheit = True Then
                FahrenheitList.Add(Me.TableData(I).Name)
            End If
        Next
        GetIsFahrenheit = FahrenheitList
    End Function

End Class
