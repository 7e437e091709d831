''' <summary>
''' 層ごとの流速ベクトルの基底クラス。FLOWVECTOR_LAYER（層の配列）と FLOWVECTOR_AvgLayer（層の平均値）が
''' これを継承する。共通のメンバーはどちらの呼び出し側も使っていない。
''' </summary>
Public Class FLOWVECTORLAYER
End Class
