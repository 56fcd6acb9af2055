Imports System.IO
Imports System.Reflection

' Help pages, program files and the information boxes.
Public Class ProveGuida

    ''' <summary>
    ''' Reads a private instance field by name through reflection; a wrong name makes GetField
    ''' return Nothing and the call fail.
    ''' </summary>
    Private Shared Function Campo(ByVal o As Object, ByVal Nome As String) As Object
        Return o.GetType().GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    <Fact>
    Public Sub F1ApreLaPaginaCheFrmHelpNominaEIlFileEsiste()
        NuovoDatabase()
        Dim f As frmMDI = ApriMDI()
        ' The key handler is private, so it is invoked directly with F1. The help form then held
        ' in fGuida must be on the chart-of-accounts page.
        f.GetType().GetMethod("frmMDI_KeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, New KeyEventArgs(Keys.F1)})
        Dim guida As frmHelp = Campo(f, "fGuida")
        Assert.Equal(PagineGuida.PianoConti, CType(guida.HelpID, PagineGuida))
        ' The WebBrowser of Mono renders nothing and keeps no Url: the pages that CaricaPagina
        ' names are those of PagineGuida.
        For Each pagina As PagineGuida In [Enum].GetValues(GetType(PagineGuida))
            ' strGuida uses backslashes, which become slashes for this check; every PagineGuida
            ' value needs its own .html file.
            Assert.True(File.Exists((strGuida & pagina.ToString() & ".html").Replace("\", "/")), pagina.ToString())
        Next
        f.Dispose()
    End Sub

    <Fact>
    Public Sub F2NelPannelloDellaGuidaAgisceComeNellAlbero()
        NuovoDatabase()
        Dim f As frmMDI = ApriMDI()
        f.TabFinestre.SelectedIndex = 1
        Dim pannello As frmHelp = f.SplitContainer2.Panel2.Controls(0)
        ' OnPreviewKeyDown is protected on Control, so reflection raises F2 on the help browser.
        ' With the journal tab selected, it must open a new frmRegistrazione in the left panel.
        GetType(Control).GetMethod("OnPreviewKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pannello.wbHelp, New Object() {New PreviewKeyDownEventArgs(Keys.F2)})
        Assert.IsType(Of frmRegistrazione)(f.SplitContainer2.Panel1.Controls(0))
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The links open their files through the rundll32 stand-in and xdg-open, which hands a file to
    ''' the program named in BROWSER when there is no desktop.
    ''' </summary>
    <Fact>
    Public Sub ILinkDelleInformazioniApronoIFileDelProgramma()
        NuovoDatabase()
        Init2()
        Dim copia As String = Path.GetTempFileName()
        Dim display As String = Environment.GetEnvironmentVariable("DISPLAY")
        Dim f As New frmInfoProgramma
        f.Show()
        ' DISPLAY is saved and cleared so the file goes to the BROWSER command, which copies it
        ' into copia; the finally block puts both variables back for later tests.
        Environment.SetEnvironmentVariable("DISPLAY", Nothing)
        Try
            For Each link As String In New String() {"Licenza", "Garanzia", "Leggimi"}
                ' The copy is deleted before each click, so the wait below can only see the file
                ' of this link.
                File.Delete(copia)
                Environment.SetEnvironmentVariable("BROWSER", "cp %s " & copia)
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.Controls("lbl" & link), New Object() {EventArgs.Empty})
                ' The file is opened by another process, so the loop polls for a non-empty copy up
                ' to 100 times at 100 ms, 10 seconds in all, before the contents are compared.
                For i As Integer = 1 To 100
                    If File.Exists(copia) AndAlso New FileInfo(copia).Length > 0 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Equal(File.ReadAllText(Path.Combine(My.Application.Info.DirectoryPath, "ReadMe", link & ".txt")), File.ReadAllText(copia))
            Next
        Finally
            Environment.SetEnvironmentVariable("DISPLAY", display)
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
        End Try
        f.Dispose()
    End Sub

    <Fact>
    Public Sub IlRiquadroDellaSocietaSiApreESiChiude()
        NuovoDatabase()
        Dim f As frmMDI = ApriMDI()
        ' The dialog is closed by its own button; the recorded text is its title and body.
        Using r As New Risposte(Sub(d) CType(d, frmInfoGARRAREX).btnChiudi.PerformClick())
            f.GARRAREXSrlToolStripMenuItem.PerformClick()
            Assert.Equal("S.I.E.M. S.r.l.: S.I.E.M. S.r.l. ", r.Testo())
        End Using
        f.Dispose()
    End Sub

End Class
