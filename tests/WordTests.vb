' Runs the document's code behind in the Word host while a background thread answers its input
' box. It then compares the printed bookmarks and document text for a known and an unknown author
' ID. It also checks that startup turns forms design off, and that FindControl matches only OLE
' control shapes, by name and ignoring case.
Imports Microsoft.Office.Interop.Word

''' <summary>Runs under an X display (xvfb-run), which the InputBox needs.</summary>
Public Class WordTests
    <Fact> Public Sub NewDocumentReportsTheAuthorAndTitles()
        Assert.Equal(String.Join(Environment.NewLine, "AuthorName: Marjorie Green", "Address: 309 63rd St. #411",
            "Address2: Oakland, CA. 94618", "AuthorTitle: Marjorie Green's",
            "The Busy Executive's Database Guide" & vbTab & "business" & vbTab & "1991-06-12" & vbCrLf &
            "An overview of available database systems." & vbCrLf & vbCrLf &
            "You Can Combat Computer Stress!" & vbTab & "business" & vbTab & "1991-06-30" & vbCrLf & vbCrLf & vbCrLf, ""),
            NewDocument("213-46-8915"))
    End Sub

    ''' <summary>
    ''' The two trailing empty strings leave an empty document text line and the final newline after
    ''' it.
    ''' </summary>
    <Fact> Public Sub NewDocumentWithAnUnknownAuthorIsLeftEmpty()
        Assert.Equal(String.Join(Environment.NewLine, "AuthorName: ", "Address: ", "Address2: ", "AuthorTitle: ", "", ""),
            NewDocument("999-99-9999"))
    End Sub

    ''' <summary>
    ''' Returns everything Host.Main printed: one "name: text" line per bookmark, in the order
    ''' given, then the document's text and a newline.
    ''' </summary>
    Private Shared Function NewDocument(ByVal authorId As String) As String
        Dim output As New IO.StringWriter()
        Console.SetOut(output)
        ' Answers the InputBox as a person would: types the author ID and presses OK.
        Dim answer As New Threading.Thread(
            Sub()
                Dim forms As Windows.Forms.FormCollection = Windows.Forms.Application.OpenForms
                ' Invoke needs a window handle, so the thread polls until the form exists and has
                ' one.
                Do Until forms.Count > 0 AndAlso forms(0).IsHandleCreated
                    Threading.Thread.Sleep(100)
                Loop
                ' Invoke runs the typing and the click on the form's own UI thread.
                forms(0).Invoke(Sub()
                                    forms(0).Controls.OfType(Of Windows.Forms.TextBox)().First().Text = authorId
                                    ' Clicking the accept button acts like pressing OK, which
                                    ' closes the box and lets Host.Main go on.
                                    CType(forms(0).AcceptButton, Windows.Forms.Button).PerformClick()
                                End Sub)
            End Sub) With {.IsBackground = True}
        answer.Start()
        ' The names after the assembly path become the document's bookmarks, which the code behind
        ' fills in.
        Host.Main({IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../003_Demo2/src/bin/Demo2.dll"), "AuthorName", "Address", "Address2", "AuthorTitle"})
        Return output.ToString()
    End Function

    <Fact> Public Sub StartupTakesTheDocumentOutOfFormsDesign()
        Dim document As New Document With {.FormsDesign = True, .Path = "/tmp"}
        Dim code As New Demo_2.OfficeCodeBehind()
        code._Startup(New Application(), document)
        Assert.False(document.FormsDesign)
    End Sub

    <Fact> Public Sub FindControlMatchesInlineControlsByNameInAnyCase()
        Dim document As New Document(), submit As New Windows.Forms.Button With {.Name = "Submit"}
        ' This shape keeps the default Type, not the OLE control type, so its button must not be
        ' found by name.
        document.InlineShapes.Add(New InlineShape With {.OLEFormat = New OLEFormat With {.Object = New Windows.Forms.Button With {.Name = "Picture"}}})
        document.InlineShapes.Add(New InlineShape With {.Type = WdInlineShapeType.wdInlineShapeOLEControlObject, .OLEFormat = New OLEFormat With {.Object = submit}})
        Dim code As New Demo_2.OfficeCodeBehind()
        code._Startup(New Application(), document)
        Assert.Same(submit, code.FindControl("SUBMIT"))
        Assert.Null(code.FindControl("Picture"))
        ' Passing the document explicitly searches the same shapes, and an unknown name gives
        ' Nothing.
        Assert.Null(code.FindControl("Missing", document))
    End Sub
End Class
