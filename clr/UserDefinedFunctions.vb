''' <summary>
''' SQL Server 上で実行する CLR 関数
''' </summary>
Public Class UserDefinedFunctions

#Region "メンバ変数"
    ''' <summary>
    ''' フォームの篩と同じく、2 から LimitCount - 1 までを篩にかける
    ''' </summary>
    Const LimitCount As Integer = 100000000
#End Region

#Region "メソッド"

    ''' <summary>
    ''' エラトステネスの篩をかけ、value が素数かどうかを返す (dbo.PrimeNumber)
    ''' </summary>
    ''' <param name="value">調べる数</param>
    <Microsoft.SqlServer.Server.SqlFunction()>
    Public Shared Function PrimeNumber(ByVal value As Integer) As Boolean
        ' 素数でない数をTrueとする配列
        Dim sieve(LimitCount - 1) As Boolean

        ' エラトステネスの篩をかける
        For i As Integer = 2 To LimitCount - 1
            ' 素数を発見した場合
            If (Not sieve(i)) Then

                ' 2倍，3倍 ･･･の数は素数ではないとする
                For i2 As Integer = i * 2 To LimitCount - 1 Step i
                    sieve(i2) = True
                Next i2

            End If
        Next i

        ' 0 と 1 は篩にかけていないので素数ではない
        Return value >= 2 AndAlso Not sieve(value)
    End Function

#End Region

End Class
