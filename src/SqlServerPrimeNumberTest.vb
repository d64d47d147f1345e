Imports System.Data.SqlClient

Public Class SqlServerPrimeNumberTest

#Region "メンバ変数"
    Private cn As New SqlConnection
    ''' <summary>
    ''' The sieve marks indices 2 to LimitCount - 1; the array's upper bound, LimitCount, is one
    ''' above the highest index used.
    ''' </summary>
    Const LimitCount As Integer = 100000000
#End Region

#Region "イベント処理メソッド"

    ''' <summary>
    ''' 接続処理
    ''' </summary>
    Private Sub Connection_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Connection_Button.Click

        ' 接続処理
        Dim builder As New SqlConnectionStringBuilder
        builder.InitialCatalog = "AdventureWorks"
        builder.DataSource = Server_TextBox.Text.Trim
        builder.UserID = User_TextBox.Text.Trim
        builder.Password = Password_TextBox.Text
        ' 接続済みなら閉じてからつなぎ直す
        cn.Close()
        cn.ConnectionString = builder.ConnectionString
        ' If Open throws, the lines below are skipped, so the run buttons are left as they were
        ' (disabled as set in the designer until a connection succeeds).
        cn.Open()

        ' 接続できたら各ボタン押下可能
        Local_Button.Enabled = True
        Remote_Button.Enabled = True

    End Sub

    ''' <summary>
    ''' ローカル実行を行う
    ''' </summary>
    Private Sub Local_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Local_Button.Click

        ' This is only a placeholder; the ByRef call replaces it with the full array.
        Dim sieve(0) As Boolean

        ' カーソルをビジー表示
        Me.Cursor = Cursors.WaitCursor

        ' 開始時刻を取得
        Dim sTime As DateTime = DateTime.Now

        ' エラトステネスの篩を実行
        theSieveOfEratosthenes(sieve)

        ' 終了時間をラベルに書き込む
        Local_Label.Text = DateTime.Now.Subtract(sTime).ToString

        ' カーソルを元に戻す
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' リモート実行を行う
    ''' </summary>
    Private Sub Remote_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remote_Button.Click

        ' カーソルをビジー表示
        Me.Cursor = Cursors.WaitCursor

        ' 開始時刻を取得
        Dim sTime As DateTime = DateTime.Now
        ' The elapsed time includes the round trip as well as the server-side work.
        Using cmd As New SqlCommand
            'CLR関数をコール
            cmd.CommandText = "SELECT dbo.PrimeNumber(539)"
            cmd.CommandType = CommandType.Text
            cmd.Connection = cn

            'コマンドを実行
            cmd.ExecuteNonQuery()

            'コマンドを破棄
            cmd.Dispose()
        End Using
        ' 終了時間をラベルに書き込む
        Remote_Label.Text = DateTime.Now.Subtract(sTime).ToString

        ' カーソルを元に戻す
        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' エラトステネスの篩
    ''' </summary>
    ''' <param name="sieve">素数でない数をTrueとする配列</param>
    Private Shared Sub theSieveOfEratosthenes(ByRef sieve() As Boolean)
        ' 各indexの場所をfalse(0)で初期化
        sieve = New Boolean(LimitCount) {}

        Dim i2 As Integer

        ' エラトステネスの篩をかける
        For i As Integer = 2 To LimitCount - 1
            ' 素数を発見した場合
            If (Not sieve(i)) Then

                ' 2倍，3倍 ･･･の数は素数ではないとする
                For i2 = i * 2 To LimitCount - 1 Step i
                    ' For i = 3 this marks 6, 9, 12 and so on; i * 2 stays below 2^31 because i is
                    ' less than LimitCount.
                    sieve(i2) = True
                Next i2

            End If
        Next i

    End Sub

#End Region


End Class
