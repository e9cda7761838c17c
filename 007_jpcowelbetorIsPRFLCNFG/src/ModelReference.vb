' Provides a fixed table of supported models. Each entry pairs a Connection.Models value with a
' display name, the name of its model data file, a main image and three named images. The
' structure's constructor decodes image bytes from resources into Image objects, so all images are
' built once, when the module's ReadOnly list is initialized. GetModelInfo looks entries up by
' model type, and IsExistAllResFile checks that every data file is present in the table folder.
' GetImageList builds an ImageList of each model's main image, keyed by model name.
Imports System.IO
Imports System.Drawing

''' <summary>
''' 機種情報
''' </summary>
''' <remarks></remarks>
Friend Module ModelReference

    ''' <summary>
    '''  モデル情報(構造体)
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure ModelInfomation

        ''' <summary>
        ''' モデルタイプ
        ''' </summary>
        ''' <remarks></remarks>
        Public ModelType As Connection.Models

        ''' <summary>
        ''' モデル名
        ''' </summary>
        ''' <remarks></remarks>
        Public ModelName As String

        ''' <summary>
        ''' モデル情報ファイル名
        ''' </summary>
        ''' <remarks></remarks>
        Public ResFileName As String

        ''' <summary>
        ''' モデル画像
        ''' </summary>
        ''' <remarks></remarks>
        Public img As Image

        ''' <summary>
        ''' Tableフォルダの場合
        ''' </summary>
        ''' <remarks></remarks>
        Public imgFileName() As String

        ''' <summary>
        ''' ファイル名
        ''' </summary>
        ''' <remarks></remarks>
        Public imgFileData() As Image

        Public Sub New(ByVal x_ModelType As Connection.Models, _
                       ByVal x_ModelName As String, _
                       ByVal x_ResFileName As String, _
                       ByVal x_img As Byte(), _
                       ByVal x_ImgFileName As String(), _
                       ByVal x_ImgFileData As Byte()())

            ModelType = x_ModelType
            ModelName = x_ModelName
            ResFileName = x_ResFileName
            ' One ImageConverter turns encoded image bytes into an Image, both for the main image
            ' and for every entry of x_ImgFileData.
            Dim ic As New ImageConverter

            img = DirectCast(ic.ConvertFrom(x_img), Image)

            ' When the bounds differ, the constructor returns here with img already set but
            ' imgFileName and imgFileData left Nothing. UBound runs before the IsNothing checks
            ' below, so both arrays must be non-Nothing on entry or UBound throws.
            If UBound(x_ImgFileName) <> UBound(x_ImgFileData) Then
                Exit Sub
            End If

            '画像ファイル名
            If Not IsNothing(x_ImgFileName) Then
                ' The names are copied into a new array, so later changes to the caller's array do
                ' not affect this structure.
                ReDim imgFileName(UBound(x_ImgFileName))
                Dim i As Integer
                For i = 0 To UBound(x_ImgFileName)
                    imgFileName(i) = x_ImgFileName(i)
                Next
            End If

            '画像ファイルデータ
            If Not IsNothing(x_ImgFileData) Then
                ReDim imgFileData(UBound(x_ImgFileData))
                Dim i As Integer
                For i = 0 To UBound(x_ImgFileData)
                    ' Each byte array becomes a separate Image at the same index as its name in
                    ' imgFileName, keeping the two arrays parallel.
                    imgFileData(i) = DirectCast(ic.ConvertFrom(x_ImgFileData(i)), Image)
                Next
            End If
        End Sub

    End Structure

    ''' <summary>
    ''' モデル情報(リスト)
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly ModelInfoList As ModelInfomation() = { _
    New ModelInfomation(Connection.Models.UT55A, _
                        My.Resources.MODEL_UT55A, _
                         "Neptune_R1.03.01.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
    New ModelInfomation(Connection.Models.UT52A, _
                        My.Resources.MODEL_UT52A, _
                         "Neptune_R1.03.01.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
    New ModelInfomation(Connection.Models.UT35A, _
                        My.Resources.MODEL_UT35A, _
                         "Neptune_R1.05.01_UT3.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
   New ModelInfomation(Connection.Models.UT32A, _
                        My.Resources.MODEL_UT32A, _
                         "Neptune_R1.05.01_UT3.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
   New ModelInfomation(Connection.Models.UP55A, _
                        My.Resources.MODEL_UP55A, _
                         "Neptune_R1.03.01_UP5.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
   New ModelInfomation(Connection.Models.UP35A, _
                        My.Resources.MODEL_UP35A, _
                         "Neptune_R1.02.01_UP3.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
   New ModelInfomation(Connection.Models.UP32A, _
                        My.Resources.MODEL_UP32A, _
                         "Neptune_R1.02.01_UP3.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
    New ModelInfomation(Connection.Models.UM33A, _
                        My.Resources.MODEL_UM33A, _
                        "Neptune_R1.03.01_UM3.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
    New ModelInfomation(Connection.Models.UT75A, _
                        My.Resources.MODEL_UT75A, _
                         "Neptune_R1.02.01_UT7.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}), _
    New ModelInfomation(Connection.Models.UT32D, _
                        My.Resources.MODEL_UT32D, _
                         "Neptune_R1.01.01_UT3D.txt", _
                         My.Resources.UTA_SF, _
                        New String() {"UTA_SF.DIB", "UTA_DE.DIB", "UTA_DI.DIB"}, _
                        New Byte()() {My.Resources.UTA_SF, My.Resources.UTA_DE, My.Resources.UTA_DI}) _
}

    ''' <summary>
    ''' モデルタイプを指定し、モデル情報を取得する
    ''' </summary>
    ''' <param name="targetModel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetModelInfo(ByVal targetModel As Connection.Models) As ModelReference.ModelInfomation
        ' When no entry matches, the result is this default structure, with ModelName,
        ' ResFileName, img and both arrays all Nothing.
        Dim infomation As New ModelInfomation
        ' The loop does not stop at a match, so if entries shared a ModelType, the last one would
        ' be returned.
        For Each x In ModelInfoList
            If x.ModelType = targetModel Then
                ' The structure is copied by value, but its Image objects and arrays are the same
                ' references held in the list, so changing them alters the shared table entry.
                infomation = x
            End If
        Next

        Return infomation
    End Function

    ''' <summary>
    ''' すべてのモデル情報ファイルが存在するかを判定する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsExistAllResFile() As Boolean
        ' Several models share a file name (for example UT55A and UT52A), so the same file may be
        ' checked more than once.
        Dim folderInfo As New FolderInfo

        For Each x In ModelInfoList
            ' The method returns False at the first missing file, and True only if every entry's
            ' file exists.
            If File.Exists(Path.Combine(folderInfo.TableFolder, x.ResFileName)) = False Then
                Return False
            End If
        Next

        Return True

    End Function

    Public Function GetImageList() As ImageList

        Dim il As New ImageList
        ' Every main image is stored at 8-bit colour depth and scaled to the list's 70 by 40 size.
        il.ColorDepth = Windows.Forms.ColorDepth.Depth8Bit
        il.ImageSize = New Drawing.Size(70, 40)

        For Each x In ModelInfoList
            ' Images are keyed by ModelName, so callers can fetch a model's image by its display
            ' name.
            il.Images.Add(x.ModelName, x.img)
        Next

        Return il

    End Function

End Module
