Imports System.Text.RegularExpressions
Imports Npgsql
Imports System.IO

Public Class frm_Norrefen

    Dim sauvegarde As Boolean
    Dim adresseOk As Boolean
    Dim connexion As NpgsqlConnection
    Dim chaineconnexion As String
    Dim commandeSql As NpgsqlCommand
    Dim reader As NpgsqlDataReader
    Dim commande As String
    Dim tab() As String
    Dim dbUser As String
    Dim dbPort As String
    Dim dbPassword As String

    'Fermer le programme 
    Private Sub menu_Quitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_Quitter.Click
        Me.Close()
    End Sub

    'Permet de parcourir l'arborescence pour trouver le fichier de sauvegarde
    Private Sub btn_parcourir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_parcourir.Click

        If sauvegarde = True Then
            ofd_Sauvegarder.FileName = ""
            ofd_Sauvegarder.ShowDialog()
        Else
            ofd_Restaurer.FileName = ""
            ofd_Restaurer.ShowDialog()

        End If
    End Sub

    'Initialiser la page pour la restauration
    Private Sub menu_Restaurer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_Restaurer.Click
        lbl_Fichier.Visible = True
        tbx_Fichier.Visible = True
        tbx_Fichier.Enabled = True
        btn_parcourir.Visible = True
        btn_parcourir.Enabled = True
        ' In restore mode the name can be typed freely, because createdb creates the database
        ' before the restore.
        cbx_NomBases.DropDownStyle = ComboBoxStyle.DropDown
        btn_Action.Enabled = True
        btn_Action.Text = "Restaurer"
        btn_Action.Visible = True
        sauvegarde = False
        mettreZero()
        If tbx_AdresseIp.Text <> "" And adresseOk Then
            rechercherBase()
        End If

    End Sub

    'Initialiser la page pour la sauvegarde
    Private Sub menu_Sauvegarder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_Sauvegarder.Click
        lbl_Fichier.Visible = True
        tbx_Fichier.Visible = True
        tbx_Fichier.Enabled = True
        btn_parcourir.Visible = True
        btn_parcourir.Enabled = True
        ' In backup mode only a database listed from the server can be chosen.
        cbx_NomBases.DropDownStyle = ComboBoxStyle.DropDownList
        btn_Action.Enabled = True
        btn_Action.Text = "Sauvegarder"
        btn_Action.Visible = True
        sauvegarde = True
        mettreZero()
        If tbx_AdresseIp.Text <> "" And adresseOk Then
            rechercherBase()
        End If
    End Sub

    'Mise en place des éléments inactifs ou invisibles au démarrage
    Private Sub frm_Norrefen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_Fichier.Visible = False
        tbx_Fichier.Visible = False
        tbx_Fichier.Enabled = False
        btn_parcourir.Visible = False
        btn_parcourir.Enabled = False
        btn_Action.Visible = False
        btn_Action.Enabled = False
        If lbl_erreur.Text = "" Then
            adresseOk = False
            lbl_erreur.Text = "Adresse IP obligatoire"
        End If
    End Sub

    'Problèmes avec la boîte de dialogue lors de la sélection d'un fichier à restaurer
    Private Sub ofd_Restaurer_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ofd_Restaurer.FileOk
        If ofd_Restaurer.FileName = "" Then
            lbl_erreur.Text = "Le nom du fichier est obligatoire"
        Else
            lbl_erreur.Text = ""
            tbx_Fichier.Text = ofd_Restaurer.FileName
        End If
    End Sub

    'Traitement du bouton connexion
    Private Sub btn_connecter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_connecter.Click

        lbl_erreur.Text = ""
        ' Clear the list first so connecting again does not add the same databases twice.
        mettreZero()

        Dim patternIP As String = "^(25[0-5]|2[0-4]\d|[0-1]?\d?\d)(\.(25[0-5]|2[0-4]\d|[0-1]?\d?\d)){3}$"
        If Not Regex.IsMatch(tbx_AdresseIp.Text, patternIP) Then
            lbl_erreur.Text = "Attention, votre adresse IP est invalide, traitement impossible"
            adresseOk = False
        Else
            lbl_erreur.Text = ""
            adresseOk = True
            lecturePgpass()
            If tab IsNot Nothing Then
                rechercheDbUser()
                rechercherBase()
            End If
        End If
    End Sub

    'Problèmes avec la boîte de dialogue lors du choix du fichier de sauvegarde
    Private Sub ofd_Sauvegarder_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ofd_Sauvegarder.FileOk
        If ofd_Sauvegarder.FileName = "" Then
            lbl_erreur.Text = "Le nom du fichier est obligatoire"
        Else
            lbl_erreur.Text = ""
            tbx_Fichier.Text = ofd_Sauvegarder.FileName
        End If
    End Sub


    'Erreur n'existe pas le textbox dans le combobox
    Private Sub cbx_NomBases_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_NomBases.TextChanged, cbx_NomBases.SelectedIndexChanged
        If cbx_NomBases.Text = "" Then
            lbl_erreur.Text = "Le nom de la base de données est obligatoire"
        Else
            lbl_erreur.Text = ""
        End If
    End Sub

    'Traitement des données pour la sauvegarde ou la restauration d'une base
    Private Sub btn_Action_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Action.Click
        ' The label doubles as the error flag: any text left in it, status messages included,
        ' blocks the action.
        If lbl_erreur.Text = "" Then
            If adresseOk Then
                If cbx_NomBases.Text <> "" Then
                    If tbx_Fichier.Text <> "" Then
                        If sauvegarde Then

                            ' Custom format (-F c) is the format pg_restore reads back; the
                            ' database name goes last as the positional argument.
                            commande = String.Concat("pg_dump -h ", Trim(tbx_AdresseIp.Text), " -p ", Trim(dbPort), " -U ", Trim(dbUser), " -F c -f ", ArgumentQuote(Trim(tbx_Fichier.Text)))
                            commande = commande + " " + ArgumentQuote(Trim(cbx_NomBases.Text))
                            lbl_erreur.Text = commande
                            ' Waits at most 50 seconds (20 for createdb) and blocks the form
                            ' meanwhile; the message that follows does not depend on the tool's
                            ' result.
                            Shell(commande, AppWinStyle.NormalFocus, True, 50000)
                            lbl_erreur.Text = "Le sauvegarde est terminée dans le fichier " + tbx_Fichier.Text + " , mais vérifiez quand même."
                            tbx_Fichier.Text = ""

                        Else 'restauration d'une base de données

                            ' The target database must exist before pg_restore -d connects to it;
                            ' it is owned by the same user.
                            commande = String.Concat("createdb -h ", Trim(tbx_AdresseIp.Text), " -p ", Trim(dbPort), " -U ", Trim(dbUser), " -O ", Trim(dbUser), " -E UTF8 ", ArgumentQuote(Trim(cbx_NomBases.Text)))
                            lbl_erreur.Text = commande
                            Shell(commande, AppWinStyle.NormalFocus, True, 20000)
                            commande = String.Concat("pg_restore -h ", Trim(tbx_AdresseIp.Text), " -p ", Trim(dbPort), " -U ", Trim(dbUser), " -d ", ArgumentQuote(Trim(cbx_NomBases.Text)), " -v ", ArgumentQuote(Trim(tbx_Fichier.Text)))
                            lbl_erreur.Text = commande
                            Shell(commande, AppWinStyle.NormalFocus, True, 50000)
                            lbl_erreur.Text = "La restauration de la base " + cbx_NomBases.Text + " est terminée, mais vérifiez quand même."


                        End If
                    Else
                        lbl_erreur.Text = "Le nom du fichier est obligatoire"
                    End If
                Else
                    lbl_erreur.Text = "Le nom de de base de données est obligatoire"
                End If
            Else
                lbl_erreur.Text = "L'adresse IP n'est pas valide"
            End If
        End If

    End Sub

    'Cherche et lit le fichier pgpass.conf pour trouver les mots de passe pour se connecter
    'avec PostgreSQL
    Private Sub lecturePgpass()
        Dim strLine As String
        Dim strStream As StreamReader

        'permet d'ouvrir le fichier à partir de n'importe quel environnement de travail

        Dim nomFichier As String = ".\pgpass.conf"
        ' A relative path is resolved against the current working directory, not the program's
        ' folder.
        Dim NomCompletFichier As String = Path.GetFullPath(nomFichier)
        tab = Nothing
        If Not File.Exists(NomCompletFichier) Then
            lbl_erreur.Text = "Le fichier " & NomCompletFichier & " est introuvable"
            Exit Sub
        End If
        strStream = New StreamReader(NomCompletFichier)

        'Lire le contenu de la première ligne dans le buffer
        strLine = strStream.ReadLine
        'Lecture des enregistrements du fichier
        While strLine IsNot Nothing And tab Is Nothing
            ' The first line whose host is "*" or the address, with its five fields, is kept, as
            ' libpq does.
            If (strLine.StartsWith("*") Or strLine.StartsWith(Trim(tbx_AdresseIp.Text) & ":")) And strLine.Split(":").Length >= 5 Then
                lbl_erreur.Text = strLine
                ' pgpass lines are host:port:database:user:password, so tab holds fields 0 to 4.
                tab = strLine.Split(":")
            End If
            strLine = strStream.ReadLine
        End While
        'fermeture du flux
        strStream.Close()
        If tab Is Nothing Then
            lbl_erreur.Text = "Aucune ligne pour l'adresse " & Trim(tbx_AdresseIp.Text) & " dans le fichier " & NomCompletFichier
        End If
    End Sub

    'On recherche dans le fichier pgpass.conf le DBuser, le mot de passe ainsi que le port
    'On cherce d'abord le DBuser, car il est notre clé dans le fichier pgpass.conf
    Private Sub rechercheDbUser()
        ' Needs tab filled by lecturePgpass; index 1 is the port, 3 the user and 4 the password.
        Dim compteur As Integer

        compteur = 0

        Do While compteur <= 5

            If Trim(tab(0)) = Trim(tbx_AdresseIp.Text) Or Trim(tab(0)) = "*" Then
                dbUser = Trim(tab(3))
                dbPassword = Trim(tab(4))
                dbPort = Trim(tab(1))
            End If
            compteur = compteur + 1
        Loop
        lbl_erreur.Text = dbUser & " " & dbPort
    End Sub

    'Recherche les bases de données sur le serveur
    Private Sub rechercherBase()
        ' Connects to the postgres database only to list every database on the server.
        chaineconnexion = "Server= " & Trim(tbx_AdresseIp.Text) & ";Port= " & dbPort & ";User Id= " & dbUser & ";Password= " & dbPassword & ";Database=postgres;"

        connexion = New NpgsqlConnection(chaineconnexion)
        Try
            connexion.Open()
        Catch ex As Exception
            lbl_erreur.Text = "Problème à la connexion au SGBDR : " & ex.Message
            Exit Sub
        End Try

        commandeSql = New NpgsqlCommand("select datname from pg_database", connexion)
        Try
            reader = commandeSql.ExecuteReader
            While reader.Read
                ' Hides the system databases so they cannot be picked for backup or restore.
                If reader.GetValue(0) <> "postgres" And reader.GetValue(0) <> "template1" And reader.GetValue(0) <> "template0" Then
                    cbx_NomBases.Items.Add(reader.GetValue(0))
                End If
            End While
        Catch ex As Exception
            lbl_erreur.Text = "Problème de lecture des données dans le SGBDR : " & ex.Message
        End Try
        connexion.Close()
    End Sub

    'Met une valeur entre guillemets comme un seul argument de ligne de commande
    Private Shared Function ArgumentQuote(ByVal valeur As String) As String
        Dim sb As New System.Text.StringBuilder("""")
        Dim barres As Integer = 0
        ' Backslashes are only counted here; how many to write depends on what follows them.
        For Each c As Char In valeur
            If c = "\"c Then
                barres += 1
            ElseIf c = """"c Then
                ' Before a quote, the pending backslashes are doubled and one more escapes the
                ' quote: a\"b becomes "a\\\"b".
                sb.Append("\"c, barres * 2 + 1)
                sb.Append(c)
                barres = 0
            Else
                ' Elsewhere backslashes are literal and written as they are: C:\dir\f stays
                ' C:\dir\f.
                sb.Append("\"c, barres)
                sb.Append(c)
                barres = 0
            End If
        Next
        ' Trailing backslashes are doubled so they do not escape the closing quote: C:\dir\
        ' becomes "C:\dir\\".
        sb.Append("\"c, barres * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    'S'assurer que les éléments modifiés sont bien mis à zéro quand on change de fonctionnalité
    Private Sub mettreZero()
        lbl_erreur.Text = ""
        ' Clearing the list matters because rechercherBase only adds items.
        cbx_NomBases.Items.Clear()
        tbx_Fichier.Text = ""
    End Sub

End Class
