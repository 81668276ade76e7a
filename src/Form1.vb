''' <summary>
''' Converts a downloaded collection folder to a new layout and logs its progress into the list box.
''' For each category folder it lists the directory tree, moves every file into one shared temporary
''' folder, deletes the old tree, rebuilds the folders named in a list file from the DS folder, and
''' then moves back the files that a second list file names. The shared fields Pasta, Temp and
''' aGeral carry the chosen root, the temporary folder and the current directory list between the
''' helpers. The order of calls matters: CarregaDir must fill aGeral before MoveArquivosTemp and
''' ExcluiPastas read it, and CriaPastas must build the folders before MoveArquivos moves files into
''' them. Folder icons are set by copying .ico files and desktop.ini from DS and then adjusting
''' attributes in SistemArq.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' These checks, like the list readers in CriaPastas and MoveArquivos and the icons, look in
        ' the DS folder beside the program, whatever the current directory.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Pastas_Livros.txt") = False Or My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Pastas_Manuais.txt") = False Or _
           My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Pastas_Revistas.txt") = False Or My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Pastas_Softwares.txt") = False Then
            MsgBox("Faltam arquivos necessários para a verificação" & vbCrLf & vbCrLf & "Por favor, baixe o pacote novamente.")
            Lsaida = True
        End If

        ' This second test runs only when the first one passed, so a missing file shows at most
        ' one warning box.
        If Not Lsaida And (My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Arquivos_Livros.txt") = False Or My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Arquivos_Manuais.txt") = False Or _
           My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Arquivos_Revistas.txt") = False Or My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Arquivos_Softwares.txt") = False) Then
            MsgBox("Faltam arquivos necessários para a verificação" & vbCrLf & vbCrLf & "Por favor, baixe o pacote novamente.")
            Lsaida = True
        End If

        ' Application.Exit only asks the application to close and does not end this method, so the
        ' welcome text below is still added before the form goes away.
        If Lsaida Then
            Application.Exit()
        End If

        ' Adding a line and selecting the index that Add returns keeps the newest line selected
        ' and scrolled into view; Print uses the same idiom for every progress line.
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add(Centraliza("Jalvaza maníaco, bom dia, boa tarde, boa noite!"))
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("   Esse programa foi desenvolvido para acertar a estrutura do torrent  antigo do")
        ListBox.SelectedIndex = ListBox.Items.Add("Jalvaza, para a nova estrutura,  que reflete o site, ou seja,  o caminho onde")
        ListBox.SelectedIndex = ListBox.Items.Add("você encontra o arquivo no site, é o mesmo na estrutura do torrent.")
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("   O tempo de execução do programa  gira em torno de  dois minutos,  e como  ele")
        ListBox.SelectedIndex = ListBox.Items.Add("trabalha movimentando os arquivos nas pastas,em algumas máquinas ele pode 'PARAR")
        ListBox.SelectedIndex = ListBox.Items.Add("DE RESPONDER', mas é só aguardar que ele finaliza normalmente.")
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("   Dentro da sua pasta Jalvaza,  depois de executar o programa,  existirá uma")
        ListBox.SelectedIndex = ListBox.Items.Add("pasta chamada DATATEMP,nessa pasta,ficarão os arquivos que foram alterados desde")
        ListBox.SelectedIndex = ListBox.Items.Add("a última atualização  do torrent, podem existir diversos arquivos nela,  o que é")
        ListBox.SelectedIndex = ListBox.Items.Add("normal,  e  ela  pode ser apagada  junto com  o seu  conteúdo,  já que tudo será")
        ListBox.SelectedIndex = ListBox.Items.Add("atualizado quando você baixar a nova versão do torrent.")
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("                              Bom divertimento")
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("")
        ListBox.SelectedIndex = ListBox.Items.Add("                                                         Equipe Jalvaza")
        ListBox.SelectedIndex = ListBox.Items.Add("")

    End Sub

    Private Sub Btn_Inicio_Click(sender As Object, e As EventArgs) Handles Btn_Inicio.Click

        If TxtPath.Text = "" Then
            MsgBox("                                         Atenção...." & vbCrLf & vbCrLf & _
                   "      Digite o caminho completo (ex: C:\Jalvaza")
        Else
            ' The path is trimmed and uppercased before the suffix test, so "c:\jalvaza" is
            ' accepted as it is, while "C:\Downloads" becomes "C:\DOWNLOADS\JALVAZA". A trailing
            ' backslash, as in "C:\Jalvaza\", fails the test and yields "C:\JALVAZA\\JALVAZA",
            ' which then has to exist on disk.
            Pasta = UCase(Trim(TxtPath.Text))

            If Not Strings.Right(Pasta, 7) = "JALVAZA" Then
                Pasta = Pasta & "\JALVAZA"
            End If

            ' Pasta is the root that every later path is built from, so the conversion starts only
            ' when that folder really exists.
            If Not My.Computer.FileSystem.DirectoryExists(Pasta) Then
                MsgBox("                                         Atenção...." & vbCrLf & vbCrLf & _
                       "não foi encontrada a pasta Jalvaza no caminho informado." & vbCrLf & vbCrLf & _
                       "      Digite o caminho completo (ex: C:\Jalvaza")
            Else
                Jalvaza()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole conversion on Pasta, one category after another. Each existing category goes
    ''' through list, empty into Temp, delete, rebuild and refill. A missing category is only
    ''' rebuilt, with empty folders.
    ''' </summary>
    Private Sub Jalvaza()
        Dim Livros As String
        Dim Manuais As String
        Dim Revistas As String
        Dim Softwares As String
        Dim Tech As String
        Dim e As Exception

        ' Temp is shared by every category: files that one category's list does not name stay here
        ' and can be placed by a later category's MoveArquivos.
        Temp = Pasta & "\DataTemp"
        Livros = Pasta & "\Livros"
        Manuais = Pasta & "\Manuais"
        Revistas = Pasta & "\Revistas"
        Softwares = Pasta & "\Softwares"
        Tech = Pasta & "\Tech"

        Print("")
        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Criando pasta de arquivos temporaria.")
        Print("--------------------------------------------------------------------------------")

        ' An existing Temp is kept with its contents, so files left there by an earlier run stay
        ' and block files of the same name from being moved in.
        If My.Computer.FileSystem.DirectoryExists(Temp) = False Then
            My.Computer.FileSystem.CreateDirectory(Temp)
        End If

        ' CopyFile does not overwrite. When the root already has a desktop.ini, the exception also
        ' skips the icon copy, and the empty Catch lets the run go on.
        Try
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Jalvaza.ico") Then
                If My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\desktop.ini") Then
                    My.Computer.FileSystem.CopyFile(Application.StartupPath & "\DS\desktop.ini", Pasta & "\desktop.ini")
                End If
                If My.Computer.FileSystem.FileExists(Application.StartupPath & "\DS\Jalvaza.ico") Then
                    My.Computer.FileSystem.CopyFile(Application.StartupPath & "\DS\Jalvaza.ico", Pasta & "\favicon.ico")
                End If
            End If
        Catch e
        End Try

        ' Gives the root the read-only attribute. Windows applies a folder's desktop.ini only when
        ' the folder is marked read-only or system.
        SistemArq(Pasta)

        If My.Computer.FileSystem.DirectoryExists(Livros) = True Then

            CarregaDir(Livros)
            MoveArquivosTemp(Livros, "Livros")
            ExcluiPastas(Livros, "Livros")
            CriaPastas(Livros, "Livros")
            MoveArquivos(Livros, "Livros")
        Else
            CriaPastas(Livros, "Livros")
        End If

        ' Tech is emptied into Temp and deleted but never rebuilt. Because it is handled after
        ' Livros but before Manuais, Revistas and Softwares, only those three later lists can
        ' place its files back.
        If My.Computer.FileSystem.DirectoryExists(Tech) = True Then

            CarregaDir(Tech)
            MoveArquivosTemp(Tech, "Tech")
            ExcluiPastas(Tech, "Tech")
        End If

        If My.Computer.FileSystem.DirectoryExists(Manuais) = True Then

            CarregaDir(Manuais)
            MoveArquivosTemp(Manuais, "Manuais")
            ExcluiPastas(Manuais, "Manuais")
            CriaPastas(Manuais, "Manuais")
            MoveArquivos(Manuais, "Manuais")
        Else
            CriaPastas(Manuais, "Manuais")
        End If

        If My.Computer.FileSystem.DirectoryExists(Revistas) = True Then

            CarregaDir(Revistas)
            MoveArquivosTemp(Revistas, "Revistas")
            ExcluiPastas(Revistas, "Revistas")
            CriaPastas(Revistas, "Revistas")
            MoveArquivos(Revistas, "Revistas")
        Else
            CriaPastas(Revistas, "Revistas")
        End If

        If My.Computer.FileSystem.DirectoryExists(Softwares) = True Then

            CarregaDir(Softwares)
            MoveArquivosTemp(Softwares, "Softwares")
            ExcluiPastas(Softwares, "Softwares")
            CriaPastas(Softwares, "Softwares")
            MoveArquivos(Softwares, "Softwares")
        Else
            CriaPastas(Softwares, "Softwares")
        End If

        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Organização de pastas e arquivos finalizada")
        Print("Agora é só adicionar o novo torrent,")
        Print("para que os arquivos faltantes sejam atuzalizados")
        Print("--------------------------------------------------------------------------------")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")
        Print("")

    End Sub

    ''' <summary>
    ''' Fills aGeral(1..j) with Diretorio followed by its subdirectories, depth first, each parent
    ''' before its children. Example: Diretorio with children A and B, where A holds A1, gives
    ''' Diretorio, A, A\A1, B. The list reaches six levels below Diretorio; folders deeper than that
    ''' are not listed.
    ''' </summary>
    Sub CarregaDir(Diretorio)
        Dim Arquivos
        Dim i, j, k, l, m, n, o, p
        Dim aArquivos(0)
        Dim bArquivos(0)
        Dim cArquivos(0)
        Dim dArquivos(0)
        Dim eArquivos(0)
        Dim fArquivos(0)

        ' j is the last used index of aGeral. Because it restarts at zero, each call overwrites
        ' aGeral from index 1, and the final ReDim Preserve cuts off any longer list left by the
        ' previous category.
        i = 0 : j = 0
        aArquivos(0) = 0
        bArquivos(0) = 0
        cArquivos(0) = 0
        dArquivos(0) = 0
        eArquivos(0) = 0
        fArquivos(0) = 0

        ' A missing Diretorio leaves aGeral exactly as the previous call left it. Jalvaza calls
        ' this only for folders it has just found.
        If Not My.Computer.FileSystem.DirectoryExists(Diretorio) Then
        Else
            j = j + 1
            ReDim Preserve aGeral(j)
            aGeral(j) = Diretorio
            ' In each level array, index 0 holds the count of entries stored from index 1. It is
            ' used only to test whether the folder had any subfolders.
            Arquivos = My.Computer.FileSystem.GetDirectories(Diretorio)
            For Each Arquivo In Arquivos
                i = i + 1
                ReDim Preserve aArquivos(i)
                aArquivos(i) = Arquivo
                aArquivos(0) = i
            Next

            If aArquivos(0) <> 0 Then
                For k = 1 To UBound(aArquivos)
                    j = j + 1
                    ReDim Preserve aGeral(j)
                    aGeral(j) = aArquivos(k)
                    Arquivos = My.Computer.FileSystem.GetDirectories(aArquivos(k))
                    ' The level array is emptied for every parent, so it holds only the children
                    ' of the folder currently being walked.
                    ReDim bArquivos(0)
                    bArquivos(0) = 0
                    i = 0
                    For Each Arquivo In Arquivos
                        i = i + 1
                        ReDim Preserve bArquivos(i)
                        bArquivos(i) = Arquivo
                        bArquivos(0) = i
                    Next
                    If bArquivos(0) <> 0 Then
                        For l = 1 To UBound(bArquivos)
                            j = j + 1
                            ReDim Preserve aGeral(j)
                            aGeral(j) = bArquivos(l)
                            Arquivos = My.Computer.FileSystem.GetDirectories(bArquivos(l))
                            ReDim cArquivos(0)
                            cArquivos(0) = 0
                            i = 0
                            For Each Arquivo In Arquivos
                                i = i + 1
                                ReDim Preserve cArquivos(i)
                                cArquivos(i) = Arquivo
                                cArquivos(0) = i
                            Next
                            If cArquivos(0) <> 0 Then
                                For m = 1 To UBound(cArquivos)
                                    j = j + 1
                                    ReDim Preserve aGeral(j)
                                    aGeral(j) = cArquivos(m)
                                    Arquivos = My.Computer.FileSystem.GetDirectories(cArquivos(m))
                                    ReDim dArquivos(0)
                                    dArquivos(0) = 0
                                    i = 0
                                    For Each Arquivo In Arquivos
                                        i = i + 1
                                        ReDim Preserve dArquivos(i)
                                        dArquivos(i) = Arquivo
                                        dArquivos(0) = i
                                    Next
                                    If dArquivos(0) <> 0 Then
                                        For n = 1 To UBound(dArquivos)
                                            j = j + 1
                                            ReDim Preserve aGeral(j)
                                            aGeral(j) = dArquivos(n)
                                            Arquivos = My.Computer.FileSystem.GetDirectories(dArquivos(n))
                                            ReDim eArquivos(0)
                                            eArquivos(0) = 0
                                            i = 0
                                            For Each Arquivo In Arquivos
                                                i = i + 1
                                                ReDim Preserve eArquivos(i)
                                                eArquivos(i) = Arquivo
                                                eArquivos(0) = i
                                            Next
                                            If eArquivos(0) <> 0 Then
                                                For o = 1 To UBound(eArquivos)
                                                    j = j + 1
                                                    ReDim Preserve aGeral(j)
                                                    aGeral(j) = eArquivos(o)
                                                    Arquivos = My.Computer.FileSystem.GetDirectories(eArquivos(o))
                                                    ReDim fArquivos(0)
                                                    fArquivos(0) = 0
                                                    i = 0
                                                    For Each Arquivo In Arquivos
                                                        i = i + 1
                                                        ReDim Preserve fArquivos(i)
                                                        fArquivos(i) = Arquivo
                                                        fArquivos(0) = i
                                                    Next
                                                    If fArquivos(0) <> 0 Then
                                                        ' Folders at the sixth level are recorded but not
                                                        ' opened, which sets the depth limit.
                                                        For p = 1 To UBound(fArquivos)
                                                            j = j + 1
                                                            ReDim Preserve aGeral(j)
                                                            aGeral(j) = fArquivos(p)
                                                        Next
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the files found in every directory listed in aGeral flat into Temp, keeping only the
    ''' file name. Files in folders that CarregaDir did not list stay where they are.
    ''' </summary>
    Sub MoveArquivosTemp(Diretorio, Local)
        Dim arq
        Dim arquivo As String
        Dim w
        Dim i As Integer

        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Movendo arquivos da pasta " + Local + " para a pasta temporaria.")
        Print("--------------------------------------------------------------------------------")

        For i = 1 To UBound(aGeral)
            ' GetFiles reads only the top level of each folder; subfolders are reached through
            ' their own entries in aGeral.
            arq = My.Computer.FileSystem.GetFiles(aGeral(i))
            For Each arquivo In arq
                w = My.Computer.FileSystem.GetFileInfo(arquivo).Name
                ' Old icon files are removed instead of moved, since CriaPastas copies fresh ones
                ' into the new folders.
                If w = "desktop.ini" Or w = "favicon.ico" Then
                    My.Computer.FileSystem.DeleteFile(arquivo)
                Else
                    ' Only the first file with a given name reaches Temp. A later file with the
                    ' same name stays in its folder and goes away with it in ExcluiPastas.
                    If Not My.Computer.FileSystem.FileExists(Temp + "\" + w) Then
                        My.Computer.FileSystem.MoveFile(arquivo, Temp + "\" + w, True)
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Deletes the directories listed in aGeral, then Diretorio itself. Each failure is ignored.
    ''' </summary>
    Sub ExcluiPastas(Diretorio, Local)
        Dim e As Exception

        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Excluindo subpastas da pasta " + Local + ".")
        Print("--------------------------------------------------------------------------------")

        ' Walking the list backwards deletes children before their parents, because CarregaDir
        ' stores each parent before its children. Entries already removed with a parent just fail
        ' into the empty Catch.
        For i = UBound(aGeral) To 1 Step -1
            Try
                My.Computer.FileSystem.DeleteDirectory(aGeral(i), FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch e
            End Try
        Next

        ' aGeral(1) is Diretorio, so it is normally gone already; this second attempt covers the
        ' case where an earlier delete failed.
        If My.Computer.FileSystem.DirectoryExists(Diretorio) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(Diretorio, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch e
            End Try
        End If

        System.Threading.Thread.Sleep(2000)

    End Sub

    ''' <summary>
    ''' Builds the new folder layout of one category from DS\Pastas_&lt;Local&gt;.txt and gives each
    ''' folder an icon when one exists for its name. Local must be Livros, Manuais, Revistas or
    ''' Softwares, since it picks both the list file and the category icon &lt;Local&gt;.ico.
    ''' </summary>
    Sub CriaPastas(Diretorio, Local)
        Dim arquivo As String
        Dim origem As String = Application.StartupPath & "\DS\"
        Dim w, r
        Dim e As Exception

        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Criando a nova estrutura da pasta " + Local)
        Print("--------------------------------------------------------------------------------")

        If Not My.Computer.FileSystem.DirectoryExists(Diretorio) Then
            Try
                My.Computer.FileSystem.CreateDirectory(Diretorio)
            Catch e
            End Try
        End If

        System.Threading.Thread.Sleep(2000)

        Try
            If My.Computer.FileSystem.FileExists(origem + Local + ".ico") Then
                If My.Computer.FileSystem.FileExists(origem + "desktop.ini") Then
                    My.Computer.FileSystem.CopyFile(origem + "desktop.ini", Diretorio + "\desktop.ini")
                End If
                If My.Computer.FileSystem.FileExists(origem + Local + ".ico") Then
                    My.Computer.FileSystem.CopyFile(origem + Local + ".ico", Diretorio + "\favicon.ico")
                End If
            End If
        Catch e
        End Try

        ' SistemArq would throw on a missing path, and the creation above can fail silently, so
        ' the call is guarded.
        If My.Computer.FileSystem.DirectoryExists(Diretorio) Then SistemArq(Diretorio)

        ' arquivo first holds the list file's path and is later reused for each folder being
        ' created.
        arquivo = ""
        If Local = "Livros" Then arquivo = origem + "Pastas_Livros.txt"
        If Local = "Manuais" Then arquivo = origem + "Pastas_Manuais.txt"
        If Local = "Revistas" Then arquivo = origem + "Pastas_Revistas.txt"
        If Local = "Softwares" Then arquivo = origem + "Pastas_Softwares.txt"

        ' Each line is split on "/", and every field is a folder path relative to Diretorio that
        ' uses backslashes, such as "Videogames\BR - Brasil\Game Boy".
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(arquivo)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters("/")
            Dim currentRow As String()

            'Loop through all fields in the file. 
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                Dim currentField As String
                For Each currentField In currentRow
                    arquivo = Diretorio & "\" & currentField
                    ' CreateDirectory also makes any missing parent folders, so the list does not
                    ' need to name parents before their children.
                    If Not My.Computer.FileSystem.DirectoryExists(arquivo) Then
                        My.Computer.FileSystem.CreateDirectory(arquivo)
                    End If

                    ' The icon name defaults to the last path segment. For "Videogames\BR -
                    ' Brasil\Game Boy", r is the position of the last backslash and w becomes
                    ' "Game Boy".
                    r = InStrRev(currentField, "\")
                    w = Strings.Right(currentField, Len(currentField) - r) ' basename
                    ' These exact matches give folders whose last segment repeats elsewhere an
                    ' icon name of their own. The "Game Boy" example above ends up as "Game Boy
                    ' Revista".
                    If currentField = "Diversos\BR - Brasil\Diversos" Then w = "Diversos Revistas"
                    If currentField = "Diversos\BR - Brasil\Pokémon Club\Especial" Then w = "Pokémon Club Especial"
                    If currentField = "Eletrônica\AR - Argentina\CEKIT" Then w = "Cekit - AR"
                    If currentField = "Eletrônica\BR - Brasil\Diversos" Then w = "Diversos Revistas"
                    If currentField = "Eletrônica\PT - Portugal\Elektor" Then w = "Elektor PT"
                    If currentField = "Eletrônica\ES - Espanha\Elektor" Then w = "Elektor ES"
                    If currentField = "Informática\BR - Brasil\Diversos" Then w = "Diversos Revistas"
                    If currentField = "Informática\BR - Brasil\Microcomputador Curso Prático" Then w = "Microcomputador Curso Prático Revista"
                    If currentField = "Informática\BR - Brasil\CD Expert\Especial" Then w = "CD Expert Especial"
                    If currentField = "Informática\BR - Brasil\CD Expert\Expert Mania" Then w = "CD Expert Mania"
                    If currentField = "Informática\BR - Brasil\CD Expert\Portateis" Then w = "CD Expert Portateis"
                    If currentField = "Informática\ES - Espanha\Microhobby" Then w = "Microhobby ES"
                    If currentField = "Informática\US - Estados Unidos\Family Computing\Special" Then w = "Family Computing Special"
                    If currentField = "Informática\US - Estados Unidos\PC Gamer\Extras" Then w = "PC Gamer Extras"
                    If currentField = "Informática\US - Estados Unidos\STart" Then w = "STart Informatica"
                    If currentField = "Informática\US - Estados Unidos\Run" Then w = "Run Informática"
                    If currentField = "Videogames\AH - América Hispânica\Club Nintendo" Then w = "Club Nintendo America"
                    If currentField = "Videogames\BR - Brasil\Diversos" Then w = "Diversos Revistas"
                    If currentField = "Videogames\BR - Brasil\Game Boy" Then w = "Game Boy Revista"
                    If currentField = "Videogames\BR - Brasil\GameMaster\Especial" Then w = "GameMaster Especial"
                    If currentField = "Videogames\BR - Brasil\GameMaster\Guia" Then w = "GameMaster Guia"
                    If currentField = "Videogames\BR - Brasil\Nintendo\Nintendo Blast\Especial" Then w = "Nintendo Blast Especial"
                    If currentField = "Videogames\BR - Brasil\Nintendo\Nintendo Blast\Guia" Then w = "Nintendo Blast Guia"
                    If currentField = "Videogames\CL - Chile\Club Nintendo" Then w = "Club Nintendo Chile"
                    If currentField = "Videogames\MX - México\Club Nintendo\Extras Club Nintendo" Then w = "Club Nintendo Mexico Extras"
                    If currentField = "Videogames\US - Estados Unidos\Nintendo Power\Extras" Then w = "Nintendo Power Extras"
                    If currentField = "Videogames\VE - Venezuela\Club Nintendo" Then w = "Club Nintendo Venezuela"
                    ' This prefix must come after the exact matches above and before the ones
                    ' below. For "Diversos\CDs de Revistas\CD Expert\Linux", w first becomes
                    ' "Linux", then "CD Linux", and is finally replaced by "CD CD Expert Linux".
                    If InStr(currentField, "CDs de Revistas") <> 0 Then w = "CD " + w
                    If currentField = "Diversos\CDs de Revistas\CD Expert\Especial" Then w = "CD CD Expert Especial"
                    If currentField = "Diversos\CDs de Revistas\CD Expert\Linux" Then w = "CD CD Expert Linux"
                    If currentField = "Diversos\CDs de Revistas\CD Expert\Portateis" Then w = "CD CD Expert Portateis"
                    If currentField = "Diversos\CDs de Revistas\CD Expert\Premium" Then w = "CD CD Expert Premium"
                    If currentField = "Diversos\CDs de Revistas\Geek\Especial" Then w = "CD Geek Especial"
                    If currentField = "Diversos\CDs de Revistas\Geek\Games" Then w = "CD Geek Games"
                    If currentField = "Diversos\CDs de Revistas\Loading CD-ROMs\Extra" Then w = "Loading Extra"
                    ' A folder gets desktop.ini only when an icon named after w exists in DS.
                    ' Folders without an icon still get the read-only attribute from SistemArq
                    ' below.
                    If My.Computer.FileSystem.FileExists(origem + w + ".ico") Then
                        My.Computer.FileSystem.CopyFile(origem + w + ".ico", arquivo & "\favicon.ico")
                        If My.Computer.FileSystem.FileExists(origem + "desktop.ini") Then
                            My.Computer.FileSystem.CopyFile(origem + "desktop.ini", arquivo & "\desktop.ini")
                        End If
                    End If
                    SistemArq(arquivo)
                Next
            End While
        End Using

    End Sub

    ''' <summary>
    ''' Moves files back from Temp into the rebuilt layout, using DS\Arquivos_&lt;Local&gt;.txt.
    ''' Each field there is a file path relative to Diretorio, and Local must be one of the four
    ''' names that select a list.
    ''' </summary>
    Sub MoveArquivos(Diretorio, Local)
        Dim l As String
        Dim arquivo, arq, r

        Print("")
        Print("--------------------------------------------------------------------------------")
        Print("Movendo arquivos da pasta temporária para a pasta " + Local)
        Print("--------------------------------------------------------------------------------")

        l = ""
        If Local = "Livros" Then l = Application.StartupPath & "\DS\Arquivos_Livros.txt"
        If Local = "Manuais" Then l = Application.StartupPath & "\DS\Arquivos_Manuais.txt"
        If Local = "Revistas" Then l = Application.StartupPath & "\DS\Arquivos_Revistas.txt"
        If Local = "Softwares" Then l = Application.StartupPath & "\DS\Arquivos_Softwares.txt"

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(l)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters("/")
            Dim currentRow As String()

            'Loop through all fields in the file. 
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                Dim currentField As String
                For Each currentField In currentRow

                    ' The path is split at the last backslash. For "Videogames\BR - Brasil\X.pdf",
                    ' r is 23, arq is "X.pdf" and arquivo is "Videogames\BR - Brasil".
                    r = InStrRev(currentField, "\")
                    arq = Strings.Right(currentField, Len(currentField) - r)
                    ' With no backslash, r becomes 1 so that Left receives 0. arquivo is then
                    ' empty and the target reads Diretorio\\name.
                    If r = 0 Then r = 1
                    arquivo = Strings.Left(currentField, r - 1)

                    ' Files in Temp are matched by name alone, so each one moves at most once, to
                    ' the first entry that names it. Files that no list names stay in Temp.
                    If My.Computer.FileSystem.FileExists(Temp + "\" + arq) Then
                        My.Computer.FileSystem.MoveFile(Temp + "\" + arq, Diretorio + "\" + arquivo + "\" + arq)
                    End If

                Next

            End While
        End Using

    End Sub

    ''' <summary>
    ''' Local must exist, because IO.File.SetAttributes throws on a missing path.
    ''' </summary>
    Sub SistemArq(Local)

        ' SetAttributes replaces all attributes rather than adding to them, so the folder is left
        ' read-only with any other attribute, such as hidden, cleared.
        IO.File.SetAttributes(Local, IO.FileAttributes.ReadOnly)

        If My.Computer.FileSystem.FileExists(Local + "\favicon.ico") Then
            IO.File.SetAttributes(Local + "\favicon.ico", IO.FileAttributes.ReadOnly)
            IO.File.SetAttributes(Local + "\favicon.ico", IO.FileAttributes.Hidden)

            If My.Computer.FileSystem.FileExists(Local + "\desktop.ini") Then
                IO.File.SetAttributes(Local + "\desktop.ini", IO.FileAttributes.ReadOnly)
                IO.File.SetAttributes(Local + "\desktop.ini", IO.FileAttributes.System)
                ' The last call is what stays. ReadOnly is left off these two files, as MoveArquivosTemp
                ' deletes them on a later run and Windows refuses to delete a read-only file.
                IO.File.SetAttributes(Local + "\desktop.ini", IO.FileAttributes.System Or IO.FileAttributes.Hidden)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Centres the text and appends it as the selected last line of the list box.
    ''' </summary>
    Sub Print(Texto)

        ListBox.SelectedIndex = ListBox.Items.Add(Centraliza(Texto))

    End Sub

    ''' <summary>
    ''' Pads the trimmed text with equal spaces on both sides, up to an 80-column line. A
    ''' 20-character text gets 30 spaces on each side, making 80. A 21-character text gets Int(59 /
    ''' 2) = 29 on each side, making 79.
    ''' </summary>
    Function Centraliza(Texto)
        Dim i As Integer

        Texto = Trim(Texto)
        i = Len(Texto)

        If i <= 80 Then
            i = Int((80 - i) / 2)
        Else
            ' Text longer than 80 characters keeps only its last 80 and gets no padding.
            Texto = Strings.Right(Texto, 80)
            i = 0
        End If

        Texto = Space(i) + Texto + Space(i)
        Return Texto
    End Function

    ''' <summary>
    ''' Fills the path box from a folder picker. The chosen path still goes through the JALVAZA
    ''' suffix and existence checks when the start button is pressed.
    ''' </summary>
    Private Sub Btn_Pasta_Click(sender As Object, e As EventArgs) Handles Btn_Pasta.Click

        FBD1.Description = "Selecione o local onde se encontra a pasta Jalvaza do seu torrent"
        FBD1.RootFolder = System.Environment.SpecialFolder.MyComputer
        FBD1.ShowNewFolderButton = True

        If (FBD1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            TxtPath.Text = FBD1.SelectedPath
        End If

    End Sub
End Class
