Imports System.Reflection

' The WinForms dialogs share one UI thread at a time, so the tests of this assembly run one by one.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the dialogs that the code under test opens modally, as a user would.
''' </summary>
Friend Module Dialogs

    ''' <summary>
    ''' Runs the answer on the next visible window of type T, from a timer of the modal loop that
    ''' shows it. If the answer fails, the window is hidden so the call returns and the test's
    ''' checks fail.
    ''' </summary>
    Friend Sub Answer(Of T As Form)(ByVal answerAction As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub(sender, e)
                                   Dim dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If dlg Is Nothing Then Return
                                   timer.Dispose()
                                   Try
                                       answerAction(dlg)
                                   Catch ex As Exception
                                       Console.Error.WriteLine(ex)
                                       dlg.Hide()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' pelderio's My.Application, and so its log writer, lives in the logical call context, which
    ''' xunit makes anew for each test, while the add-in's host keeps one. A finished test's writer
    ''' holds the log file open until it is collected, and Mono refuses a second writer.
    ''' </summary>
    Friend Sub CloseEarlierTestsLogWriters()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>Raises one of the control's events through its On… method, as the user would.</summary>
    Friend Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    ''' <summary>
    ''' Rests the pointer on the tile, raises the leave events that Mono raises there whenever the
    ''' tile's border changes, then clicks the tile. Gives the tile's border before the click.
    ''' </summary>
    Friend Function RestOnTileAndClick(ByVal tile As Panel, ByVal picture As PictureBox) As BorderStyle
        Cursor.Position = tile.PointToScreen(New Point(tile.Width \ 2, tile.Height \ 2))
        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        Raise(picture, "OnMouseLeave", EventArgs.Empty)
        Raise(tile, "OnMouseLeave", EventArgs.Empty)
        Dim border As BorderStyle = tile.BorderStyle
        Raise(tile, "OnClick", EventArgs.Empty)
        Return border
    End Function

    ''' <summary>Counts the dark pixels, such as text, that the control draws inside the area.</summary>
    Friend Function DarkPixels(ByVal target As Control, ByVal area As Rectangle) As Integer
        Using picture As New Bitmap(target.Width, target.Height)
            target.DrawToBitmap(picture, New Rectangle(Point.Empty, target.Size))
            Return (From x In Enumerable.Range(area.Left, area.Width), y In Enumerable.Range(area.Top, area.Height)
                    Let c = picture.GetPixel(x, y) Where CInt(c.R) + c.G + c.B < 200).Count()
        End Using
    End Function

    Friend Sub PressKey(ByVal target As Control, ByVal key As Keys)
        Raise(target, "OnKeyDown", New KeyEventArgs(key))
    End Sub

End Module
