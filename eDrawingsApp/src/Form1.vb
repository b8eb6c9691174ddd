' Reads print settings from command-line switches when the form loads. Once the form is shown, it
' hides itself, opens a document in the viewer control, prints it and closes, leaving the result
' in the process exit code. Run drives the work in order, pumping messages and polling the
' docLoaded or docPrinted flags that the control's event handlers set, with a bounded wait. The
' handlers also set theExitCode: 1 after a finished print, -1 after a failed print, -2 after a
' failed or timed-out load, and 0 if the load succeeded but printing neither finished nor failed
' in time.
Imports System.Threading
Imports System.IO


Public Class Form1
    ''' <summary>
    ''' Load state polled by Run: 0 while waiting, 1 after the finished-loading event, 2 after the
    ''' failed-loading event.
    ''' </summary>
    Dim docLoaded As Integer = 0
    ''' <summary>
    ''' Print state with the same 0/1/2 meaning, set by the printing events.
    ''' </summary>
    Dim docPrinted As Integer = 0
    Dim filename As String = "c:\\test.dwg"
    Dim orientation As Integer = 2
    Dim paperSize As Integer = 72
    Dim paperSource As Integer = 73
    Dim szPrinter As String = "Ricoh Aficio MP 5000 PS"
    Dim bPrintShaded As Boolean = False
    Dim bDraftQuality As Boolean = False
    Dim bBlackWhite As Boolean = False
    Dim printScale As Double = 1.0
    Dim nScaleType As Integer = 0
    Dim printall As Boolean = True
    Dim nStartPage As Integer = 1
    Dim nEndPage As Integer = 9999
    Dim lpszTitle As String = ""
    Dim theExitCode As Integer = 0

    Private f As New Form()


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each s As String In My.Application.CommandLineArgs
            ' Each switch is a prefix character, a case-sensitive letter, then its value from the
            ' third character on. For example, "/s3" sets the start page to 3, and "/S1" turns
            ' shaded printing on, since any non-zero integer converts to True. Letters not listed
            ' are ignored.
            Select Case s.Chars(1)
                Case "Z"c
                    filename = Mid(s, 3)
                Case "s"c
                    nStartPage = Convert.ToInt32(Mid(s, 3))
                Case "e"c
                    nEndPage = Convert.ToInt32(Mid(s, 3))
                Case "S"c
                    bPrintShaded = Convert.ToBoolean(Convert.ToInt32(Mid(s, 3)))
                Case "q"c
                    bDraftQuality = Convert.ToBoolean(Convert.ToInt32(Mid(s, 3)))
                Case "b"c
                    bBlackWhite = Convert.ToBoolean(Convert.ToInt32(Mid(s, 3)))
                Case "F"c
                    printScale = Convert.ToDouble(Mid(s, 3))
                Case "z"c
                    printall = Convert.ToBoolean(Convert.ToInt32(Mid(s, 3)))
                Case "T"c
                    nScaleType = Convert.ToInt32(Mid(s, 3))
                Case "^"c
                    paperSize = Convert.ToInt32(Mid(s, 3))
                Case "L"c
                    paperSource = Convert.ToInt32(Mid(s, 3))
                Case "O"c
                    orientation = Convert.ToInt32(Mid(s, 3))
                Case "P"c
                    szPrinter = Mid(s, 3)
            End Select
        Next

    End Sub


    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The form only hosts the control, so it is never left on screen.
        Me.Visible = False
        Me.Hide()
        Run()
        ' Set before Close so the process ends with the code left by the events or by Run.
        Environment.ExitCode = theExitCode
        Close()

    End Sub

    Private Sub OnFinishedLoading() Handles AxEModelViewControl1.OnFinishedLoadingDocument
        theExitCode = 0
        docLoaded = 1
    End Sub

    Private Sub OnFailedLoading() Handles AxEModelViewControl1.OnFailedLoadingDocument
        theExitCode = -2
        docLoaded = 2
    End Sub
    Private Sub OnFinishedPrinting() Handles AxEModelViewControl1.OnFinishedPrintingDocument
        docPrinted = 1
        theExitCode = 1
    End Sub

    Private Sub OnFailedPrinting() Handles AxEModelViewControl1.OnFailedPrintingDocument
        theExitCode = -1
        docPrinted = 2
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Public Sub Run()
        Dim count As Integer

        ' Reset before opening so a value from an earlier run cannot end the wait at once.
        docLoaded = 0
        AxEModelViewControl1.OpenDoc(filename, False, False, False, "")
        count = 0
        ' DoEvents lets the control raise its events on this thread while Run blocks. 6000 passes
        ' of at least 10 ms each give the load at least a minute.
        Do
            Application.DoEvents()
            count += 1
            Thread.Sleep(10)

        Loop While (docLoaded = 0 And count < 6000)
        ' No load event within the wait is a failed load.
        If (docLoaded = 0) Then theExitCode = -2
        If (docLoaded = 1) Then
            AxEModelViewControl1.SetPageSetupOptions(orientation, paperSize, 0, 0, 1, paperSource, szPrinter, 0, 0, 0, 0)
            Dim bColor As Boolean
            ' Print5 takes a colour flag, the inverse of the -b flag, so /b1 passes False.
            If bBlackWhite = True Then
                bColor = False
            Else
                bColor = True
            End If
            lpszTitle = Path.GetFileName(filename)
            ' Reset so only this print's events end the wait below.
            docPrinted = 0
            AxEModelViewControl1.Print5(False, lpszTitle, bPrintShaded, bDraftQuality, bColor, nScaleType, printScale, 0, 0, printall, nStartPage, nEndPage, "")

            count = 0
            Do
                Application.DoEvents()
                count += 1
                Thread.Sleep(10)
            Loop While (docPrinted = 0 And count < 6000)
            ' Runs whether the print finished, failed or timed out.
            AxEModelViewControl1.CloseActiveDoc("")
        End If

    End Sub

    ''' <summary>
    ''' These four handlers take the same events as the parameterless ones above but have empty
    ''' bodies, so the flags and exit code come only from the parameterless handlers.
    ''' </summary>
    Private Sub OnFailedPrinting(sender As Object, e As AxEModelView._IEModelViewControlEvents_OnFailedPrintingDocumentEvent) Handles AxEModelViewControl1.OnFailedPrintingDocument

    End Sub

    Private Sub OnFinishedPrinting(sender As Object, e As AxEModelView._IEModelViewControlEvents_OnFinishedPrintingDocumentEvent) Handles AxEModelViewControl1.OnFinishedPrintingDocument

    End Sub

    Private Sub OnFailedLoading(sender As Object, e As AxEModelView._IEModelViewControlEvents_OnFailedLoadingDocumentEvent) Handles AxEModelViewControl1.OnFailedLoadingDocument

    End Sub

    Private Sub OnFinishedLoading(sender As Object, e As AxEModelView._IEModelViewControlEvents_OnFinishedLoadingDocumentEvent) Handles AxEModelViewControl1.OnFinishedLoadingDocument

    End Sub


End Class
