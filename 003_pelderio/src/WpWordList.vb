' Manages a word list kept as an XML file whose table layout comes from a separate XSD. GetData
' loads the schema, writes a built-in default list if the data file is missing, and then reads the
' rows into a DataTable. WriteData saves a DataTable back to the same file. RegWordList and
' ChoceWord open FrmWordReg and FrmWordChoice as modal dialogs and dispose them afterwards.
Imports System
Imports System.IO
Imports System.Text
Imports System.Data
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(False)> Public Class WpWordList
    ''' <summary>単語リスト管理用スキーマファイル配置パス</summary>
    Private scmFileInfo As New FileInfo(My.Application.Info.DirectoryPath & "\..\etc\WordListSchema.xsd")

    ''' <summary>単語リスト管理用XMLファイル配置パス</summary>
    Private xmlFileInfo As New FileInfo(My.Application.Info.DirectoryPath & "\..\data\WordList.xml")

    ''' <summary>単語登録画面表示</summary>
    Public Sub RegWordList()
        Dim frm As New FrmWordReg
        frm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so Dispose is called
        ' explicitly.
        frm.Close()
        frm.Dispose()
    End Sub

    ''' <summary>単語リストデータ取得</summary>
    ''' <returns>単語リストデータ</returns>
    Friend Function GetData() As DataTable
        Dim data As New DataTable

        'スキーマに定義されている設定を取得
        data.ReadXmlSchema(scmFileInfo.FullName)

        If Not xmlFileInfo.Exists Then
            'XMLファイル存在しない場合
            'デフォルトデータを書き込む
            Dim writer As StreamWriter = xmlFileInfo.CreateText()
            writer.Write(Me.DefWordListStr())
            writer.Close()
        End If

        'XMLのデータを読み込む
        data.ReadXml(xmlFileInfo.FullName)

        Return data
    End Function

    Friend Sub WriteData(ByVal data As DataTable)
        ' WriteXml rewrites the whole file with the table's current rows and no inline schema,
        ' which GetData does not need because it reads the XSD separately.
        data.WriteXml(xmlFileInfo.FullName)
    End Sub

    ''' <summary>単語選択用フォーム</summary>
    ''' <returns>単語</returns>
    Friend Function ChoceWord() As String
        Dim myform As New FrmWordChoice()

        '単語選択用フォームを表示する
        myform.ShowDialog()
        ' ChoiceWord is read after the modal dialog returns but before Dispose is called.
        Dim choiceStr = myform.ChoiceWord
        myform.Close()
        myform.Dispose()

        Return choiceStr
    End Function

    ''' <summary>
    ''' Builds the default list of thirteen Word elements, each with a Tango text, a Tag1 category
    ''' and empty Tag2 and Tag3. ReadXml maps these element names onto the table and columns that
    ''' the schema defines.
    ''' </summary>
    Private Function DefWordListStr() As String
        Dim buf As New StringBuilder

        buf.Append("<?xml version=""1.0"" standalone=""yes""?>")
        ' DocumentElement is the root that DataTable.WriteXml produces for a table outside a
        ' DataSet, so the default file has the same shape as one saved by WriteData.
        buf.Append("<DocumentElement>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>壁面間仕切り解体</Tango>")
        buf.Append("    <Tag1>撤去・解体</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>天井一部解体</Tango>")
        buf.Append("    <Tag1>撤去・解体</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>仮間仕切り工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>仮間仕切り撤去</Tango>")
        buf.Append("    <Tag1>撤去・解体</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>クリーニング</Tango>")
        buf.Append("    <Tag1>その他</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>壁面ボード補修</Tango>")
        buf.Append("    <Tag1>補修</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>コンセント・スイッチ撤去</Tango>")
        buf.Append("    <Tag1>撤去・解体</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>既存浄水装置盤撤去</Tango>")
        buf.Append("    <Tag1>撤去・解体</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>仮設工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>解体工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>内装補修工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>給排水衛生空調設備工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("  <Word>")
        buf.Append("    <Tango>電気設備工事</Tango>")
        buf.Append("    <Tag1>工事</Tag1>")
        buf.Append("    <Tag2 />")
        buf.Append("    <Tag3 />")
        buf.Append("  </Word>")
        buf.Append("</DocumentElement>")


        Return buf.ToString()

    End Function

End Class
