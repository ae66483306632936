''' <summary>
''' Shows modal forms and hands their results back to the caller: every method builds its form,
''' blocks on ShowDialog, reads the form's properties only after it returns, then calls Close and
''' Dispose before returning. The two item-choice methods pass dispPointMode to the form's
''' constructor and return the form's DrawType. ShowDatesDialog preloads the three date strings,
''' which are only read despite being ByRef, and returns an Object array ordered IsOk, create date,
''' start date, finish date. Each string is converted with CDate whether or not IsOk is set, so a
''' string CDate cannot convert raises an exception before the form is closed.
''' </summary>
Friend Class WpDialogs
    ''' <summary>
    ''' 工程表項目名選択ダイアログを表示します
    ''' </summary>
    ''' <returns>描画タイプ</returns>
    Friend Function ShowKouteiItemChoiceDialog(ByVal dispPointMode As Integer) As WpDrawType
        Dim kouteiItemDialog As FrmKouteiItem = New FrmKouteiItem(dispPointMode)
        kouteiItemDialog.ShowDialog()
        Dim retType As WpDrawType = kouteiItemDialog.DrawType
        kouteiItemDialog.Close()
        kouteiItemDialog.Dispose()
        Return retType
    End Function

    ''' <summary>
    ''' ネットワーク項目名選択ダイアログを表示します
    ''' </summary>
    ''' <returns>描画タイプ</returns>
    Friend Function ShowNetworkItemChoiceDialog(ByVal dispPointMode As Integer) As WpDrawType
        Dim networkItemDialog As FrmNetworkItem = New FrmNetworkItem(dispPointMode)
        networkItemDialog.ShowDialog()
        Dim retType As WpDrawType = networkItemDialog.DrawType
        networkItemDialog.Close()
        networkItemDialog.Dispose()
        Return retType
    End Function

    ''' <summary>
    ''' 年月日指定ダイアログを表示します
    ''' </summary>
    ''' <param name="createDate">作成日</param>
    ''' <param name="startDate">着工日</param>
    ''' <param name="finishDate">竣工日</param>
    ''' <returns>年月日</returns>
    Friend Function ShowDatesDialog(ByRef createDate As String, _
                                    ByRef startDate As String, _
                                    ByRef finishDate As String) As Object()

        Dim datesDialog As FrmDates = New FrmDates()
        datesDialog.CreateDate = createDate
        datesDialog.TyakkouDate = startDate
        datesDialog.SyunkouDate = finishDate
        datesDialog.ShowDialog()
        Dim retIsOk As Boolean = datesDialog.IsOk
        Dim retCreateDate As DateTime = CDate(datesDialog.CreateDate)
        Dim retTyakkouDate As DateTime = CDate(datesDialog.TyakkouDate)
        Dim retSyunkouDate As DateTime = CDate(datesDialog.SyunkouDate)
        datesDialog.Close()
        datesDialog.Dispose()

        Return New Object() {retIsOk, retCreateDate, retTyakkouDate, retSyunkouDate}
    End Function

End Class
