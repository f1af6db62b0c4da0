'Pilote la vraie fenêtre comme un utilisateur, avec le serveur PostgreSQL local et l'écran de Xvfb ;
'les tests d'une même classe passent l'un après l'autre.
Public Class TestsNorrefen
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own freshly shown window,
    ''' and Dispose closes it afterwards.
    ''' </summary>
    Private ReadOnly fenetre As frm_Norrefen
    ''' <summary>
    ''' These are the fields of the first line of src\pgpass.conf, split on colons: index 1 is the
    ''' port, 3 the user and 4 the password, as the connection string below uses them.
    ''' </summary>
    Private ReadOnly champsPgpass() As String

    Public Sub New()
        'La fenêtre lit .\pgpass.conf dans le dossier courant
        Directory.SetCurrentDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"))
        champsPgpass = File.ReadAllLines("pgpass.conf")(0).Split(":"c)
        fenetre = New frm_Norrefen()
        fenetre.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fenetre.Dispose()
    End Sub

    Private Function executerSql(ByVal base As String, ByVal sql As String) As Object
        Using connexion As New NpgsqlConnection("Server=127.0.0.1;Port=" & champsPgpass(1) & ";User Id=" & champsPgpass(3) & ";Password=" & champsPgpass(4) & ";Database=" & base)
            connexion.Open()
            Return New NpgsqlCommand(sql, connexion).ExecuteScalar()
        End Using
    End Function

    'Crée une base neuve avec quelques lignes
    Private Sub creerBase(ByVal nom As String)
        ' Names are pasted into the SQL unquoted, so only plain lowercase names fit; dropping
        ' first lets a rerun start from an empty base.
        executerSql("postgres", "drop database if exists " & nom)
        executerSql("postgres", "create database " & nom)
        executerSql(nom, "create table client (nom text); insert into client values ('Alice'), ('Bruno'), ('Chloé')")
    End Sub

    'Écrit un pgpass.conf dans un dossier à part, qui devient le dossier courant
    Private Sub ecrirePgpass(ByVal ParamArray lignes() As String)
        ' Every call uses the same folder and overwrites the file; the constructor of the next
        ' test puts the current directory back on src.
        Dim dossier As String = Path.Combine(Path.GetTempPath(), "norrefen pgpass")
        Directory.CreateDirectory(dossier)
        File.WriteAllLines(Path.Combine(dossier, "pgpass.conf"), lignes)
        Directory.SetCurrentDirectory(dossier)
    End Sub

    Private Sub connecter()
        fenetre.tbx_AdresseIp.Text = "127.0.0.1"
        fenetre.btn_connecter.PerformClick()
    End Sub

    <Fact>
    Public Sub seConnecterListeLesBasesSansCellesDuSysteme()
        creerBase("norrefen_liste")
        connecter()
        ' Connecting twice checks that the base list is refilled rather than appended to, hence
        ' the count of exactly 1.
        connecter()
        ' After a successful connection the label shows the user and the port, separated by a
        ' space.
        Assert.Equal(champsPgpass(3) & " " & champsPgpass(1), fenetre.lbl_erreur.Text)
        Dim bases = fenetre.cbx_NomBases.Items.Cast(Of String)().ToList()
        Assert.Equal(1, bases.Where(Function(b) b = "norrefen_liste").Count())
        Assert.DoesNotContain("postgres", bases)
        Assert.DoesNotContain("template0", bases)
        Assert.DoesNotContain("template1", bases)
    End Sub

    <Fact>
    Public Sub pgpassPremiereLigneDeLAdresseGagne()
        ecrirePgpass("127.0.0.12:" & champsPgpass(1) & ":*:inconnu:autre_mdp", String.Join(":", champsPgpass), "*:" & champsPgpass(1) & ":*:inconnu:autre_mdp")
        connecter()
        Assert.Equal(champsPgpass(3) & " " & champsPgpass(1), fenetre.lbl_erreur.Text)
    End Sub

    <Fact>
    Public Sub pgpassAbsentOuSansLigneSansPlantage()
        ' The first line only has a host and a port, and the second is for another address, so
        ' neither can serve 127.0.0.1.
        ecrirePgpass("127.0.0.1:" & champsPgpass(1), "127.0.0.2:" & champsPgpass(1) & ":*:inconnu:autre_mdp")
        connecter()
        Assert.StartsWith("Aucune ligne pour l'adresse 127.0.0.1", fenetre.lbl_erreur.Text)
        File.Delete("pgpass.conf")
        connecter()
        Assert.EndsWith("est introuvable", fenetre.lbl_erreur.Text)
        Assert.Empty(fenetre.cbx_NomBases.Items)
    End Sub

    <Fact>
    Public Sub motDePasseJamaisAffiche()
        ' The user is right but the password is wrong, so the connection fails and its error text
        ' must not echo the password.
        ecrirePgpass("127.0.0.1:" & champsPgpass(1) & ":*:" & champsPgpass(3) & ":mauvais_mdp")
        connecter()
        Assert.DoesNotContain("mauvais_mdp", fenetre.lbl_erreur.Text)
    End Sub

    <Fact>
    Public Sub adresseIpInvalideRefusee()
        ' 300 is above 255, the largest value of an IPv4 octet.
        fenetre.tbx_AdresseIp.Text = "300.1.2.3"
        fenetre.btn_connecter.PerformClick()
        Assert.Equal("Attention, votre adresse IP est invalide, traitement impossible", fenetre.lbl_erreur.Text)
        Assert.Empty(fenetre.cbx_NomBases.Items)
    End Sub

    <Fact>
    Public Sub actionExigeUneBaseEtUnFichier()
        creerBase("norrefen_action")
        connecter()
        fenetre.menu_Sauvegarder.PerformClick()
        ' No base is chosen yet, so the base check fires before the file check.
        fenetre.btn_Action.PerformClick()
        Assert.Equal("Le nom de de base de données est obligatoire", fenetre.lbl_erreur.Text)
        fenetre.cbx_NomBases.SelectedItem = "norrefen_action"
        fenetre.btn_Action.PerformClick()
        Assert.Equal("Le nom du fichier est obligatoire", fenetre.lbl_erreur.Text)
    End Sub

    <Fact>
    Public Sub quitterFermeLaFenetre()
        fenetre.menu_Quitter.PerformClick()
        Assert.True(fenetre.IsDisposed)
    End Sub

    <Fact>
    Public Sub sauvegarderEcritUnFichierPgDump()
        creerBase("norrefen_sauvegarde")
        Dim dossier As String = Path.Combine(Path.GetTempPath(), "norrefen essai")
        Directory.CreateDirectory(dossier)
        Dim fichier As String = Path.Combine(dossier, "copie de la base.dump")
        ' Deleting first keeps a file left by an earlier run from passing the check.
        File.Delete(fichier)
        connecter()
        fenetre.menu_Sauvegarder.PerformClick()
        fenetre.cbx_NomBases.SelectedItem = "norrefen_sauvegarde"
        fenetre.tbx_Fichier.Text = fichier
        fenetre.btn_Action.PerformClick()
        ' Custom-format pg_dump archives start with the ASCII bytes PGDMP.
        Assert.Equal("PGDMP", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(fichier), 0, 5))
        Assert.Equal("", fenetre.tbx_Fichier.Text)
    End Sub

    <Fact>
    Public Sub restaurerCreeLaBaseAvecSesLignes()
        creerBase("norrefen_origine")
        executerSql("postgres", "drop database if exists norrefen_restauree")
        Dim fichier As String = Path.Combine(Path.GetTempPath(), "norrefen_origine.dump")
        ' The custom format (-F c) is what pg_restore reads; WaitForExit makes sure the file is
        ' complete before the window uses it.
        Process.Start("pg_dump", "-h 127.0.0.1 -p " & champsPgpass(1) & " -U " & champsPgpass(3) & " -F c -f " & fichier & " norrefen_origine").WaitForExit()
        connecter()
        fenetre.menu_Restaurer.PerformClick()
        ' The new base is typed into Text because it is not in the list.
        fenetre.cbx_NomBases.Text = "norrefen_restauree"
        fenetre.tbx_Fichier.Text = fichier
        fenetre.btn_Action.PerformClick()
        Assert.Equal("La restauration de la base norrefen_restauree est terminée, mais vérifiez quand même.", fenetre.lbl_erreur.Text)
        ' The three rows come from creerBase, and count(*) is a bigint, hence 3L.
        Assert.Equal(3L, executerSql("norrefen_restauree", "select count(*) from client"))
    End Sub
End Class
