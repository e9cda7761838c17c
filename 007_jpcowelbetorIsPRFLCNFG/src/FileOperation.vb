' Maps a Modbus master's open-network protocol to a file extension and a file-dialog filter held
' in resources, and checks file paths against those extensions and the read-only attribute.
' PROFIBUS_DP and DeviceNet each have their own resource, and every other protocol value falls to
' the CC-Link one.
Imports System.IO

Module FileOperation

    Public Function GetExtension_FromProtcol(ByVal Protcol As ModbusMaster.OpennetworkProtcols) As String
        If Protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            Return My.Resources.EXTENTION_PROFIBUS
        ElseIf Protcol = ModbusMaster.OpennetworkProtcols.DeviceNet Then
            Return My.Resources.EXTENTION_DEVICENET
        Else
            Return My.Resources.EXTENTION_CCLINK
        End If
    End Function

    Public Function GetFilter_FromProtcol(ByVal Protcol As ModbusMaster.OpennetworkProtcols) As String
        If Protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            Return My.Resources.FILEDIALOG_FILTER_PROFIBUS_DP
        ElseIf Protcol = ModbusMaster.OpennetworkProtcols.DeviceNet Then
            Return My.Resources.FILEDIALOG_FILTER_DEVICENET
        Else
            Return My.Resources.FILEDIALOG_FILTER_CCLINK
        End If
    End Function

    Public Function EqualsOpenFileExtention(ByVal Path As String) As Boolean
        ' The path matches if its extension equals any of the three, compared ordinally and
        ' ignoring case, whatever protocol is active.
        Return System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_PROFIBUS, StringComparison.OrdinalIgnoreCase) Or System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_DEVICENET, StringComparison.OrdinalIgnoreCase) Or System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_CCLINK, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A path that does not exist yields True, so only an existing file carrying the ReadOnly
    ''' attribute gives False.
    ''' </summary>
    Public Function IsNotReadOnlyFile(ByVal Path As String) As Boolean
        Dim ret As Boolean = True
        If File.Exists(Path) = True Then
            ' Comparison binds tighter than Not in VB, so Not negates the whole test of the masked
            ' ReadOnly bit.
            ret = Not (File.GetAttributes(Path) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly
        End If
        Return ret
    End Function

End Module
