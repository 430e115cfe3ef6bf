''' <summary>The rules and error paths that the jobs rest on, each in a process of its own (see ProgramProcess).</summary>
Public Class RuleTests

    <Fact>
    Public Sub CodigoSplit_ShorterOrEmptyValueLeavesNoOldCharacters()
        InProgram(
            Sub()
                Dim form = StartProgram()
                TypeInto(form.txtCodigo1, "AB1C2", form.txtCodigo2)
                TypeInto(form.txtCodigo2, "XY", form.txtCodigo1)
                ' End and four BackSpaces leave "A" of "AB1C2", and two leave txtCodigo2 empty;
                ' each Press then leaves for another field, so the shorter value is sent.
                Press(form.txtCodigo1, "End BackSpace BackSpace BackSpace BackSpace", form.txtCodigo2)
                Press(form.txtCodigo2, "End BackSpace BackSpace", form.txtAduana)

                Dim lines = ReportLines(Preview().ReportViewer1)
                Assert.Equal({"A", "", "", "", ""}, lines.Skip(JobTests.Codigo1Line).Take(5))
                Assert.Equal({"", "", "", "", ""}, lines.Skip(JobTests.Codigo2Line).Take(5))
            End Sub)
    End Sub

    <Fact>
    Public Sub UnchangedField_SendsNothing()
        InProgram(
            Sub()
                Dim form = StartProgram()
                Dim renders = 0
                AddHandler Preview().ReportViewer1.RenderingComplete, Sub() renders += 1
                ' The text is set in code with no keys typed, then the focus enters and leaves;
                ' the test expects this to count as unchanged, so no render reaches the preview's
                ' viewer.
                form.txtMarcas.Text = "Sin cambios"
                form.txtMarcas.Focus()
                Settle()
                form.txtNumeros.Focus()
                Settle()

                Assert.Equal(0, renders)
                Assert.DoesNotContain("Sin cambios", ReportLines(Preview().ReportViewer1))
            End Sub)
    End Sub

    ''' <summary>On a machine with no printer, as under CI, OK in the print dialog cannot print.</summary>
    <Fact>
    Public Sub PrintFailure_ShowsMessageAndNextPrintOpensOneDialog()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ClickOn(form.lblImprimir)
                ' Answering OK makes the program try to print; the first window is the print
                ' dialog and the second the error message box, whose text AnswerDialogs reads.
                Dim windows = AnswerDialogs(DialogResult.OK, Sub() ClickOn(form.btnImprimirFrente))
                Assert.Equal(2, windows.Count)
                Assert.Equal("Print", windows(0))
                Assert.StartsWith("Error al mostrar el diálogo de impresión: ", windows(1))

                ClickOn(form.lblImprimir)
                ' A second attempt answered Cancel must open exactly one dialog, so the failure
                ' leaves no extra dialog behind.
                windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnImprimirFrente))
                Assert.Equal({"Print"}, windows)
            End Sub)
    End Sub
End Class
