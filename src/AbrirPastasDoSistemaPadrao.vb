Imports System.Data.Sql
Module AbrirPastasDoSistemaPadrao
    ''' <summary>
    ''' Writes the full paths of the direct subfolders of C:\Taltedex_ to
    ''' Local\Atualizacao\ListadePasta.txt, joined by "|", e.g. "C:\Taltedex_\A|C:\Taltedex_\B". It
    ''' returns True only when the file was written.
    ''' </summary>
    Public Function VarificarPastasDoSistema(ByVal Local)
        Try
            If Local = "" Then Local = "C:\Taltedex_"
            Dim CadastroArquivos As String = "" & Local & "\Atualizacao\ListadePasta.txt"

            Dim textoapoio As String = ""

            Dim NomeDaPasta As String = "C:\Taltedex_"
            Dim dir As New System.IO.DirectoryInfo(NomeDaPasta)
            Dim subdirArray() As System.IO.DirectoryInfo
            ' The folder listed is always C:\Taltedex_, not Local. A missing C:\Taltedex_ throws
            ' here.
            subdirArray = dir.GetDirectories

            For Each subdir As System.IO.DirectoryInfo In subdirArray
                Dim NomePasta As String = subdir.FullName

                If textoapoio = "" Then
                    textoapoio = NomePasta
                Else
                    textoapoio = textoapoio & "|" & NomePasta
                End If
            Next

            ' Opened once the folders were listed, so a failed listing leaves no file open.
            'Cria arquivo de texto e adiciona as linhas:
            Dim sw As New System.IO.StreamWriter(CadastroArquivos)
            sw.WriteLine(textoapoio) 'Inclui linha ao arquivo
            sw.Close() 'fecha arquivo

            If Not System.IO.Directory.Exists(NomeDaPasta) Then 'pasta c:/taltedex versão antiga...
                System.IO.Directory.CreateDirectory(NomeDaPasta)
            Else
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Creates the fixed folders, then recreates the folders in ListadePasta.txt under Local. It
    ''' returns False in every case, and exceptions are ignored.
    ''' </summary>
    Public Function CriarPastasSistemas(Local)
        Try 'cria pastas dos sistemas.........................................................
            If Local = "" Then Local = "C:\Taltedex_" 'c:taltedex
            Dim NomeDaPasta As String = "C:\Taltedex_"
            If Not System.IO.Directory.Exists(NomeDaPasta) Then 'pasta c:/taltedex versão antiga...
                System.IO.Directory.CreateDirectory(NomeDaPasta)
            Else
            End If

            Dim NomeDaPasta_Atualizacao As String = "C:\Taltedex_\Atualizacao"
            If Not System.IO.Directory.Exists(NomeDaPasta_Atualizacao) Then 'pasta de atualização
                System.IO.Directory.CreateDirectory(NomeDaPasta_Atualizacao)
            Else
            End If

            Dim Backup As String = Application.StartupPath & "\Backup"
            If Not System.IO.Directory.Exists(Backup) Then 'pasta \Backup
                System.IO.Directory.CreateDirectory(Backup)
            Else
            End If


            'Faz leitura do arquivo com as pastas dos sistemas
            Dim CadastroArquivos As String = Application.StartupPath & "\ListadePasta.txt"
            Dim allContent As String = ""

            If System.IO.File.Exists("" & CadastroArquivos & "") Then 'verifica se o arquivo existe
                Dim allFileReader As New System.IO.StreamReader(CadastroArquivos)
                allContent = allFileReader.ReadToEnd
                allFileReader.Close()
            Else
                ' Without the list file, none of the listed folders are created.
                Return False
            End If

            ' Moves each listed path under Local, e.g. with Local "D:\Sis", "C:\Taltedex_\Fotos"
            ' becomes "D:\Sis\Fotos". The Replace is case-sensitive.
            allContent = allContent.Replace("C:\Taltedex_", Local) 'procura e substitui para local onde sistema instalado
            Dim cadalinha() As String = allContent.Trim().Split("|")
            For Each pasta In cadalinha
                If Not System.IO.Directory.Exists(pasta) Then
                    System.IO.Directory.CreateDirectory(pasta)
                Else
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Directory.CreateDirectory also creates every missing parent folder of the path.
    ''' </summary>
    Public Function ConferirMultiplasPastas_Criar_OU_Abrir_Pasta(ByVal Pasta_Para_Uso) 'Cria o caminho das pastas sem dar erro caso a pasta inicial não exista
        Try
            Dim Caminho_Para_Conferir As String = Pasta_Para_Uso
            Dim cadalinha() As String = Caminho_Para_Conferir.Split("\")
            Dim contagem As Integer = 0
            Dim Pasta_Usada_Criar As String = ""

            For Each linha In cadalinha
                If Pasta_Usada_Criar = "" Then
                    Pasta_Usada_Criar = linha
                Else
                    Pasta_Usada_Criar = Pasta_Usada_Criar & "\" & linha
                End If

                contagem += 1
                If contagem > 1 Then
                    If Not System.IO.Directory.Exists(Pasta_Para_Uso) Then
                        System.IO.Directory.CreateDirectory(Pasta_Para_Uso)
                    Else
                    End If
                End If
            Next

            ' Split always yields at least one element, so this is True unless an exception
            ' occurred, such as with a Nothing path.
            If contagem > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

End Module
