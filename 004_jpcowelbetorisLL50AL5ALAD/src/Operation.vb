Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' Both members exchange attribute.X in drawing-unit dots. GetPosition returns its result only
''' through the ByRef argument, so pass a variable; an expression would lose the result.
''' </summary>
Public Interface Operation

    ''' <summary>
    ''' 逆ニモ表への参照を得ます
    ''' </summary>
    ''' <remarks>逆ニモニック表にアクセスする場合使用します</remarks>
    Property RvsTable() As RvsNimoniccTable

    ''' <summary>
    ''' 指定された分岐データ（やや後）の描画座標を返す
    ''' </summary>
    ''' <param name="attribute">分岐データ.</param>
    ''' <remarks><paramref name="attribute"/>.Xで返される座標は「描画_ユニット」dot</remarks>
    Sub GetPosition(ByRef attribute As CircuitData.Attribute)
    ''' <summary>
    ''' 指定された分岐データ（やや後）に対集された座標に要素を追加する
    ''' </summary>
    ''' <param name="attribute">分岐データ.</param>
    ''' <param name="campasData">追加データ</param>
    ''' <returns>成否</returns>
    ''' <remarks><paramref name="attribute"/>.Xで与えられる座標は「描画_ユニット」dot、それは有効なドロップされた点でなければならない</remarks>
    Function SetDrawingData(ByRef attribute As CircuitData.Attribute, ByRef campasData As IL5A_LAD.LadderClass) As Boolean

End Interface
