' Run from the folder that holds Jalvaza.exe, DS and xunit.console.exe, as the README says.
Public Class Form1Tests

    ''' <summary>
    ''' Root folder for the Processar test, on the current drive under /JTESTE, which the test
    ''' deletes before and after it runs.
    ''' </summary>
    Private Const Jalvaza As String = "/JTESTE/JALVAZA"

    ' Shows Form1 as the program does; Avisa tells whether its start must warn.
    Private Function Abre(Optional Avisa As Boolean = False) As Jalvaza.Form1
        Dim f As New Jalvaza.Form1()
        ' Show runs inside ComOK so that any modal warning raised at start is answered, and the
        ' assertion checks that a warning appeared exactly when Avisa asks for one.
        Assert.Equal(Avisa, ComOK(Sub() f.Show()))
        Return f
    End Function

    ' Runs Acao and answers with OK the first modal window that it opens; False if none opened.
    Private Function ComOK(Acao As Action) As Boolean
        Dim respondeu = False
        ' A WinForms Timer ticks only while messages are pumped, so it fires inside the modal loop
        ' that blocks Acao and can close the window from there.
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   Dim janela = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(j) j.Modal)
                                   If janela IsNot Nothing Then
                                       ' Stopping first keeps a later tick from answering a second
                                       ' modal window.
                                       t.Stop()
                                       respondeu = True
                                       ' This expects the modal form's AcceptButton to be a
                                       ' Button; clicking it closes the window and lets Acao
                                       ' return.
                                       CType(janela.AcceptButton, Button).PerformClick()
                                   End If
                               End Sub
            t.Start()
            Acao()
        End Using
        Return respondeu
    End Function

    Private Function Linhas(Arquivo As String) As String()
        ' One line can hold several entries separated by "/", and empty pieces are dropped, so
        ' "a/b//c" yields a, b and c.
        Return File.ReadAllLines(Arquivo).SelectMany(Function(l) l.Split("/"c)).Where(Function(c) c <> "").ToArray()
    End Function

    <Fact>
    Public Sub StartShowsWelcomeAndRefusesAFolderWithoutDS()
        Dim f = Abre()
        Assert.Contains(f.ListBox.Items.Cast(Of String)(), Function(l) l.Contains("Equipe Jalvaza"))
        Assert.False(Lsaida)
        f.Close()

        ' With DS moved aside, start finds no DS folder, so Abre(True) expects a warning.
        Directory.Move(Application.StartupPath & "/DS", Application.StartupPath & "/DS.fora")
        Try
            Abre(True)
            Application.DoEvents() ' takes the quit message that Application.Exit posted
            Assert.True(Lsaida)
        Finally
            ' Lsaida is shared module state, so it is reset here for the tests that follow.
            Lsaida = False
            Directory.Move(Application.StartupPath & "/DS.fora", Application.StartupPath & "/DS")
        End Try
    End Sub

    <Fact>
    Public Sub ProcessarRebuildsTheTree()
        ' The list files write subfolders with backslashes; listado is converted to "/" so it can
        ' be joined to test paths.
        Dim listados = Linhas("DS/Arquivos_Livros.txt")
        Dim listado = listados(0).Replace("\", "/")
        Dim nome = Path.GetFileName(listado)
        ' naRaiz is the first listed entry with no subfolder, which is expected directly under
        ' Livros.
        Dim naRaiz = listados.First(Function(c) Not c.Contains("\"))
        If Directory.Exists("/JTESTE") Then Directory.Delete("/JTESTE", True)
        Directory.CreateDirectory(Jalvaza & "/Livros/VELHOS/A/B")
        Directory.CreateDirectory(Jalvaza & "/Livros/OUTROS")
        Directory.CreateDirectory(Jalvaza & "/Tech/T1")
        ' The same listed file sits in two wrong folders with different contents; the test then
        ' expects it at its listed place.
        File.WriteAllText(Jalvaza & "/Livros/VELHOS/A/B/" & nome, "1")
        File.WriteAllText(Jalvaza & "/Livros/OUTROS/" & nome, "2")
        ' solto.txt is not listed and is expected in DataTemp; Tech is not a category and is
        ' expected to be gone.
        File.WriteAllText(Jalvaza & "/Livros/VELHOS/solto.txt", "")
        File.WriteAllText(Jalvaza & "/Livros/VELHOS/" & naRaiz, "")
        File.WriteAllText(Jalvaza & "/Livros/VELHOS/desktop.ini", "")
        File.WriteAllText(Jalvaza & "/Tech/T1/tech.txt", "")

        Dim f = Abre()
        f.TxtPath.Text = Jalvaza
        ' False means Processar opened no modal window for a valid path.
        Assert.False(ComOK(Sub() f.Btn_Inicio.PerformClick()))

        For Each categoria In {"Livros", "Manuais", "Revistas", "Softwares"}
            For Each pasta In Linhas("DS/Pastas_" & categoria & ".txt")
                Assert.True(Directory.Exists(Jalvaza & "/" & categoria & "/" & pasta.Replace("\", "/")), categoria & ": " & pasta)
            Next
        Next
        Assert.True(File.Exists(Jalvaza & "/Livros/" & listado))
        Assert.True(File.Exists(Jalvaza & "/Livros/" & naRaiz))
        Assert.False(Directory.Exists(Jalvaza & "/Tech"))
        Assert.True(File.Exists(Jalvaza & "/DataTemp/solto.txt"))
        For Each pasta In {Jalvaza, Jalvaza & "/Livros"}
            Assert.True(File.Exists(pasta & "/favicon.ico"), pasta)
            Assert.True(File.Exists(pasta & "/desktop.ini"), pasta)
        Next
        ' Only the last 20 list lines are searched for the closing message.
        Assert.Contains(f.ListBox.Items.Cast(Of String)().Reverse().Take(20), Function(l) l.Contains("Organização de pastas e arquivos finalizada"))
        f.Close()
        Directory.Delete("/JTESTE", True)
    End Sub

    <Fact>
    Public Sub ProcessarWarnsOnAnEmptyPathAndOnAPathWithoutJalvaza()
        Dim f = Abre()
        Dim linhas = f.ListBox.Items.Count
        Assert.True(ComOK(Sub() f.Btn_Inicio.PerformClick()))
        f.TxtPath.Text = Path.GetTempPath()
        Assert.True(ComOK(Sub() f.Btn_Inicio.PerformClick()))
        ' Neither warning may add lines to the list.
        Assert.Equal(linhas, f.ListBox.Items.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub PastaButtonFillsThePathWithTheChosenFolder()
        Dim f = Abre()
        Dim escolhida = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        f.FBD1.SelectedPath = escolhida
        ' The folder dialog is the modal window answered with OK, so SelectedPath is kept.
        Assert.True(ComOK(Sub() f.Btn_Pasta.PerformClick()))
        Assert.Equal(escolhida, f.TxtPath.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub CentralizaCentresIn80ColumnsAndKeepsTheLast80Characters()
        Dim f As New Jalvaza.Form1()
        ' Trimmed to 40 characters, (80-40)/2 gives 20 spaces on each side.
        Assert.Equal(Space(20) & New String("a"c, 40) & Space(20), f.Centraliza("  " & New String("a"c, 40) & " "))
        ' With 41 characters each side gets 19 spaces, so the result is 79 wide.
        Assert.Equal(Space(19) & New String("a"c, 41) & Space(19), f.Centraliza(New String("a"c, 41)))
        ' 85 characters keep only the last 80.
        Assert.Equal(New String("b"c, 80), f.Centraliza("aaaaa" & New String("b"c, 80)))
    End Sub

    <Fact>
    Public Sub CarregaDirStopsSixLevelsBelowTheCategory()
        Dim raiz = Path.Combine(Path.GetTempPath(), "JCARREGA")
        If Directory.Exists(raiz) Then Directory.Delete(raiz, True)
        Directory.CreateDirectory(raiz & "/1/2/3/4/5/6/7")
        Dim f As New Jalvaza.Form1()
        f.CarregaDir(raiz)
        Assert.Equal(raiz, aGeral(1))
        ' The root plus six levels gives upper bound 7, and level 7 is not collected.
        Assert.Equal(7, UBound(aGeral))
        Assert.EndsWith("/1/2/3/4/5/6", aGeral(7))
        Directory.Delete(raiz, True)
    End Sub

End Class
