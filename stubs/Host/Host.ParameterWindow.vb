' Stand-in host, not part of the product: the IL5A_Host members the parameter window (part 003)
' uses (001 IL5A_Host.ParameterWindow.vb): the menus, parameters and registers of the parameter screens read
' from the parameter table (part 005), the register list the signs are dragged from, and the
' printing of parameter groups (PrintDocument; pages go to PNG files when no printer exists).
Partial Public Class Host

    ''' <summary>Register list (D registers / I relays) shown beside the parameter window</summary>
    Private _registerTree As TreeView
    Private _printPageNo As Integer

    ''' <summary>
    ''' Hands the parameter plug-in the colours and print data the host owns, and shows the
    ''' register list to drag from (called before the parameter window opens).
    ''' </summary>
    Private Sub ConfigureParameterWindow()
        _par.Irelay_BackColor = Color.LightPink.ToArgb()
        _par.Dreg_BackColor = Color.LightSkyBlue.ToArgb()
        _par.CustomDispMouseOverItemColor = Color.Orange.ToArgb()
        _par.CustomDispSelectionItemColor = Color.Red.ToArgb()
        _par.SPPTNLP1Color = Color.Red.ToArgb()
        _par.SPPTNLP2Color = Color.Blue.ToArgb()
        ShowRegisterTree()
    End Sub

#Region "Parameter screens (from part 005's table)"
    ''' <summary>The menus of a sheet (menu index 0, 1, ... as the table numbers them)</summary>
    Public Function GetAllMenuInfo(ByVal sheetNo As Integer, ByVal DLLVersion As String) As IL5A_PAR.MenuParameter() Implements IL5A_Host.GetAllMenuInfo
        If _llp Is Nothing Then Return Nothing
        Dim menus As New List(Of IL5A_PAR.MenuParameter)
        Dim name As String = String.Empty
        Dim count, groups, first, attrib As Integer
        While _llp.PAR_GetMenuInfoByIndex(sheetNo, menus.Count, name, count, groups, first, attrib, DLLVersion)
            Dim menu As New IL5A_PAR.MenuParameter With {.MenuName = name.Trim(), .GroupNum = groups, .MenuAttrib = attrib, .paramNo = first}
            ' a parameter named as the menu holds its display name
            Dim own As Integer
            If PAR_GetParameterNoByName(menu.MenuName, own, DLLVersion) Then menu.paramNo = own
            menus.Add(menu)
        End While
        Return If(menus.Count = 0, Nothing, menus.ToArray())
    End Function

    ''' <summary>
    ''' The parameters of a menu, group by group in screen order, up to the display level: key
    ''' name, number, attribute, type and (selection parameters) the selections.
    ''' </summary>
    Public Function GetAllParaInfoByScreen(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, ByVal DLLVersion As String) As IL5A_PAR.ParameterInfomation() Implements IL5A_Host.GetAllParaInfoByScreen
        If _llp Is Nothing Then Return Nothing
        Dim sheetNo, menuIndex, count, groups, first, attrib As Integer
        If Not _llp.PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, count, groups, first, attrib, DLLVersion) Then Return Nothing
        Dim list As New List(Of IL5A_PAR.ParameterInfomation)
        For group As Integer = 1 To groups
            Dim position As Integer = 1
            Dim pno, attr As Integer
            Dim key As String = String.Empty
            While PAR_GetParaInfoByScreen(sheetNo, menuIndex, group, DisplayLevel, position, pno, key, attr, DLLVersion)
                key = key.Trim()
                If Not list.Any(Function(p) p.paraKeyName = key) Then
                    Dim info As New IL5A_PAR.ParameterInfomation With {.paraKeyName = key, .paramNo = pno, .ParaAttr = attr}
                    PAR_GetType(pno, info.ParaType, DLLVersion)
                    If info.ParaType = IL5A_PAR.ParameterType.SelectionType AndAlso PAR_GetALLSelectionNamesByName(key, info.ParaSelectItems, DLLVersion) Then
                        info.ParaSelectNum = info.ParaSelectItems.Length
                    End If
                    list.Add(info)
                End If
                position += 1
            End While
        Next
        Return If(list.Count = 0, Nothing, list.ToArray())
    End Function

    ''' <summary>All registers of the table: parameters with a D register or an I relay.</summary>
    Public Function GetALLRegister(ByVal DLLVersion As String) As IL5A_Host.NeptuneResource Implements IL5A_Host.GetALLRegister
        Dim resource As New IL5A_Host.NeptuneResource
        Dim first, last As Integer
        If _llp Is Nothing OrElse Not _llp.PAR_GetLimitParaNo(first, last, DLLVersion) Then Return resource
        For pno As Integer = first To last
            Dim sign As String = String.Empty, name As String = String.Empty, key As String = String.Empty
            Dim canWrite As Integer
            If Not PAR_GetParameterDetails(pno, sign, name, pKeyName:=key, CanWriteDreg:=canWrite, DLLVersion:=DLLVersion) Then Continue For
            Dim item As New IL5A_Host.NeptuneResource.Item With {.KeyName = key.Trim(), .pNo = pno, .Mark = sign.Trim(), .Name = name.Trim(), .CanWriteDRegister = canWrite}
            Dim regStart, regEnd, relay As Integer
            If PAR_DRegNo(pno, regStart, regEnd, DLLVersion) Then item.DRegisterAddress = regStart
            If PAR_GetIRelayNo(pno, relay, DLLVersion) Then item.IRelayAddress = relay
            If item.DRegisterAddress = -1 AndAlso item.IRelayAddress = -1 Then Continue For
            item.IsVisibleTree_Parameter = 1
            item.IsVisibleTree_Monitor = 1
            resource.Items.Add(item)
        Next
        Return resource
    End Function

    ''' <summary>The stand-in host never runs in debug mode.</summary>
    Public ReadOnly Property DebugMode As Boolean Implements IL5A_Host.DebugMode
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Register list (drag source)"
    ''' <summary>
    ''' A tree of the D registers (D number = register address + 1) and I relays docked at the left;
    ''' an item dragged onto the parameter grid (or the monitor's grid) carries its
    ''' IL5A_Host.DRegisterInfo with the RegisterEnabledBit the receiving window accepts.
    ''' </summary>
    Private Sub ShowRegisterTree(Optional ByVal enabledBits As Integer = IL5A_Host.RegisterEnabledBit.Monitor Or IL5A_Host.RegisterEnabledBit.APPRegisterEnabledBit)
        If _registerTree IsNot Nothing Then Return
        _registerTree = New TreeView With {.Name = "RegisterTree", .Dock = DockStyle.Left, .Width = 220, .HideSelection = False}
        Dim dregs As TreeNode = _registerTree.Nodes.Add("D register")
        Dim relays As TreeNode = _registerTree.Nodes.Add("I relay")
        For Each item As IL5A_Host.NeptuneResource.Item In GetALLRegister(PARA_VER).Items
            If item.DRegisterAddress <> -1 Then
                dregs.Nodes.Add(New TreeNode(String.Format("D{0:0000} {1} {2}", item.DRegisterAddress + 1, item.Mark, item.Name)) With {.Tag = RegisterInfo(item, True, enabledBits)})
            End If
            If item.IRelayAddress <> -1 Then
                relays.Nodes.Add(New TreeNode(String.Format("I{0:0000} {1} {2}", item.IRelayAddress, item.Mark, item.Name)) With {.Tag = RegisterInfo(item, False, enabledBits)})
            End If
        Next
        _registerTree.ExpandAll()
        AddHandler _registerTree.ItemDrag, Sub(sender As Object, e As ItemDragEventArgs)
                                               Dim node As TreeNode = TryCast(e.Item, TreeNode)
                                               If node IsNot Nothing AndAlso node.Tag IsNot Nothing Then _registerTree.DoDragDrop(node.Tag, DragDropEffects.Copy)
                                           End Sub
        Controls.Add(_registerTree)
    End Sub

    Private Shared Function RegisterInfo(ByVal item As IL5A_Host.NeptuneResource.Item, ByVal fromDRegTree As Boolean, ByVal enabledBits As Integer) As IL5A_Host.DRegisterInfo
        Return New IL5A_Host.DRegisterInfo With {.KeyName = item.KeyName, .pNo = item.pNo, .DRegNo = item.DRegisterAddress, .sDRegMark = item.Mark,
                                                 .sDRegName = item.Name, .IRelayFlg = Not fromDRegTree, .fromDRegTree = fromDRegTree,
                                                 .RegisterEnabledBit = enabledBits}
    End Function
#End Region

#Region "Printing of parameter groups"
    ''' <summary>
    ''' Prints (or previews) a menu's group through the plug-in's GetPrintPage; group 0 prints all
    ''' groups of the menu. Without an installed printer the pages are saved as PNG files in the
    ''' Temp folder.
    ''' </summary>
    Private Sub Par_PrintGroup(ByVal menuName As String, ByVal groupNum As Integer, ByVal preview As Boolean) Handles _par.PrintParameterGroup
        Dim printGroup As New List(Of IL5A_PAR.ParameterInfomation)
        For group As Integer = If(groupNum > 0, groupNum, 1) To If(groupNum > 0, groupNum, 99)
            printGroup.Add(New IL5A_PAR.ParameterInfomation With {.paraKeyName = menuName, .ParaData = group.ToString()})
        Next
        _par.PRINT_LEVL_PARA = IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE
        _par.PRINT_TITLE = "System data"
        _par.PRINT_SYSTEMDATA = New IL5A_PAR.SystemDataInformation() {
            New IL5A_PAR.SystemDataInformation With {.Name = "Model", .Value = _dataSystem.SYSCODE_STD.SYS_MODEL.ToString()},
            New IL5A_PAR.SystemDataInformation With {.Name = "Parameter table version", .Value = PARA_VER}}
        PrintPages(menuName, Sub()
                                 _printPageNo = 0
                                 _par.Print_Init()
                             End Sub,
                   Sub(e)
                       _printPageNo += 1
                       Using f As New Font(Font.FontFamily, 10)
                           e.Graphics.DrawString("LL50A parameters - " & menuName, f, Brushes.Black, e.MarginBounds.X, e.MarginBounds.Y)
                           e.Graphics.DrawString("Page " & _printPageNo.ToString(), f, Brushes.Black, e.MarginBounds.X, e.MarginBounds.Bottom - f.Height)
                       End Using
                       _par.GetPrintPage(_par.DataParameter, e, e.MarginBounds.Y + 30, e.MarginBounds.Bottom - 30, printGroup)
                   End Sub, preview,
                   Sub(doc)
                       If Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                           doc.Print()
                           Return
                       End If
                       Dim controller As New Printing.PreviewPrintController
                       doc.PrintController = controller
                       doc.Print()
                       Dim pages As Printing.PreviewPageInfo() = controller.GetPreviewPageInfo()
                       For i As Integer = 0 To pages.Length - 1
                           pages(i).Image.Save(IO.Path.Combine(_folderInfo.TempFolder, String.Format("print_{0}_{1}.png", menuName, i + 1)), Drawing.Imaging.ImageFormat.Png)
                       Next
                       ShowStatus(String.Format("printed {0} page(s) to {1}", pages.Length, _folderInfo.TempFolder))
                   End Sub)
    End Sub
#End Region

End Class
