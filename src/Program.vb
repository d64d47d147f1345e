''' <summary>
''' 起動処理
''' </summary>
Module Program

    ''' <summary>
    ''' フォームを表示する。イベント処理の例外はダイアログで知らせ、続行ならフォームに戻る
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' Mono は例外ダイアログを出さずに終了するため、.NET Framework と同じダイアログを出す
        AddHandler Application.ThreadException,
            Sub(sender, e)
                If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then Application.Exit()
            End Sub
        Application.Run(New SqlServerPrimeNumberTest)
    End Sub

End Module
