''' <summary>
''' Each test works on a Form1 of its own, in a folder of its own, with dates written in the
''' invariant culture (MM/dd/yyyy).
''' </summary>
Public Class Form1Tests
    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Directory.CreateDirectory(dossier)
    End Sub

    ''' <summary>
    ''' Does what Executer does once a file is chosen, the column lines aside: the ticked boxes pick
    ''' the tables, then a header and the records go line by line through Exploite_ligne. A last
    ''' record of a kind that is not exported writes out the one before it, as the end sentinel
    ''' does, without the totals box. Returns the lines of test_csv.csv.
    ''' </summary>
    Private Function Convertit(f As Form1, csv As String, ParamArray records() As String) As String()
        f.indI = f.B_n.Checked Or f.B_d.Checked
        f.indU = f.B_m.Checked
        f.indS = f.B_s.Checked
        f.GedName = Path.Combine(dossier, "test.ged")
        f.oFr = FreeFile()
        Dim entete() As String = {"0 HEAD", "1 SOUR TestProg", "1 DATE 15 DEC 2026", "2 TIME 10:00", "1 CHAR ANSI"}
        For Each ligne In entete.Concat(records).Concat({"0 @9X@ SUBM"})
            f.Exploite_ligne(ligne)
        Next
        ' Visual Basic keeps file numbers apart for each assembly, so only Form1 can close its file:
        ' ouvre_fic closes it before it opens another.
        f.ouvre_fic("X")
        Return File.ReadAllLines(Path.Combine(dossier, "test_" & csv & ".csv"), Text.Encoding.GetEncoding(28591))
    End Function

    <Fact>
    Sub Le_programme_demarre_sur_Form1_avec_ses_images_et_son_icone()
        Dim app As New Global.Gedlove.My.MyApplication()
        app.GetType().GetMethod("OnCreateMainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(app, Nothing)
        Dim f As Form1 = Global.Gedlove.My.MyProject.Forms.Form1
        Assert.Equal(New Drawing.Size(99, 104), f.PictureBox1.Image.Size)
        Assert.Equal(New Drawing.Size(236, 50), f.PictureBox2.Image.Size)
        Assert.Equal(32, f.Icon.Width)
    End Sub

    <Fact>
    Sub Naissances_et_Deces_donnent_une_ligne_par_individu()
        Dim f As New Form1
        f.B_n.Checked = True
        f.B_d.Checked = True
        Dim lignes = Convertit(f, "I", "0 @1I@ INDI", "1 NAME Jean /Dupont/", "2 GIVN Jean", "2 SURN Dupont", "1 SEX M",
            "1 OCCU Boulanger", "1 BIRT", "2 DATE 12 MAR 1850", "2 PLAC Paris,75000,Seine,IDF,France,", "2 NOTE",
            "3 CONT a la maison", "3 CONT", "1 DEAT", "2 DATE 3 APR 1920", "1 FAMS @1U@", "1 FAMS @2U@", "1 FAMC @4U@",
            "1 DSCR grand", "1 NOTE Boulanger, puis meunier", "2 CONT depuis 1880")
        Assert.Equal("GEDCOM,créé par,TestProg, le ,15 DEC 2026, à ,10:00", lignes(0))
        Assert.Equal("1,Jean,Dupont,M,Boulanger,1,4,grand,Boulanger puis meunier - depuis 1880," &
                     "N,12 MAR 1850,03/12/1850,,Paris,75000,Seine,IDF,France,,, - a la maison - ," &
                     "D,3 APR 1920,04/03/1920,,,,,,,,,", lignes(2))
        Assert.Equal(3, lignes.Length)
    End Sub

    <Fact>
    Sub Mariages_et_Divorce_donnent_une_ligne_par_famille()
        Dim f As New Form1
        f.B_m.Checked = True
        f.B_i.Checked = True
        ' A CHAR line before the first record still belongs to the header.
        Dim lignes = Convertit(f, "F", "1 CHAR ANSEL", "0 @1U@ FAM", "1 HUSB @1I@", "1 WIFE @2I@", "1 MARR",
            "2 DATE 5 JUN 1875", "2 PLAC Gen" & Chr(225) & "eve,,,,Suisse,", "1 NOTE Union", "2 CONT", "2 CONT heureuse",
            "2 SOUR @1S@", "1 DIV", "2 DATE ABT 1890", "2 PLAC Gen" & Chr(225) & "eve,,,,Suisse,",
            "0 @2U@ FAM", "1 HUSB @3I@", "1 MARR", "1 DIV Y", "2 DATE 1900")
        Assert.Equal("1,1,2,Union -  - heureuse,5 JUN 1875,06/05/1875,Genève,,,,Suisse,,,," &
                     "~ 1890,07/01/1890,Genève,,,,Suisse,,,", lignes(2))
        Assert.Equal("2,3,,,,01/01/1515,,,,,,,,,~ 1900,07/01/1900,,,,,,,,", lignes(3))
    End Sub

    <Fact>
    Sub Sources_donnent_une_ligne_par_source_avec_son_numero()
        Dim f As New Form1
        f.B_s.Checked = True
        Dim lignes = Convertit(f, "S", "0 @2U@ FAM", "1 HUSB @1I@", "0 @1S@ SOUR", "1 TITL Registre", "1 ABBR Reg",
            "1 REPO AD75", "0 @2S@ SOUR", "1 TITL Recensement")
        Assert.Equal({"1,Registre,Reg,AD75,", "2,Recensement,,,"}, lignes.Skip(2))
    End Sub

    <Fact>
    Sub Divorce_et_Contrat_s_excluent_et_suivent_Mariages()
        Dim f As New Form1
        f.B_m.Checked = True
        f.B_i.Checked = True
        f.B_c.Checked = True
        Assert.False(f.B_i.Checked)
        f.B_i.Checked = True
        Assert.False(f.B_c.Checked)
        f.B_m.Checked = False
        Assert.False(f.B_i.Checked)
    End Sub

    <Fact>
    Sub Ansel_donne_les_lettres_accentuees_et_Ansi_copie()
        Dim f As New Form1
        f.Exploite_ligne("1 CHAR ANSEL")
        Assert.Equal("été", f.carspe(Chr(226) & "et" & Chr(226) & "e"))
        Assert.Equal("Emile à", f.carspe(Chr(226) & "Emile " & Chr(225) & "a"))
        f.Exploite_ligne("1 CHAR ANSI")
        Assert.Equal(Chr(226) & "e", f.carspe(Chr(226) & "e"))
    End Sub

    <Theory>
    <InlineData("1850", "~ 1850", "07/01/1850")>
    <InlineData("BEF 12 MAR 1850", "< 12 MAR 1850", "01/01/1850")>
    <InlineData("AFT 1850", "> 1850", "12/31/1850")>
    <InlineData("@#DFRENCH R@ 12 BRUM an III", "12 BRUM an III", "11/02/1794")>
    <InlineData("vers 1850", "vers 1850", "01/01/1515")>
    Sub Une_date_donne_son_texte_et_sa_date_de_tri(texte As String, affiche As String, tri As String)
        Dim f As New Form1
        Assert.Equal(Date.Parse(tri, CultureInfo.InvariantCulture), f.date_bizarre(texte))
        Assert.Equal(affiche, f.nouvo)
    End Sub

    <Fact>
    Sub Bapteme_et_inhumation_ne_prennent_que_la_place_libre()
        Dim f As New Form1
        f.B_n.Checked = True
        f.B_d.Checked = True
        f.b_l.Checked = True
        Dim lignes = Convertit(f, "I", "0 @1I@ INDI", "1 BIRT", "2 DATE 12 MAR 1850", "1 CHR", "2 DATE 20 MAR 1850",
            "1 BURI", "2 DATE 1 JAN 1930", "1 DSCR N c d", "0 @2I@ INDI", "1 CHR", "2 DATE 5 MAY 1860")
        Assert.Equal({"N", "c", "d", "", "N", "12 MAR 1850"}, lignes(2).Split(","c).Skip(7).Take(6))
        Assert.Equal({"S", "1 JAN 1930"}, lignes(2).Split(","c).Skip(23).Take(2))
        ' No death date: with Naissances ticked, the sort date is taken 80 years after birth.
        Assert.Equal({"B", "5 MAY 1860"}, lignes(3).Split(","c).Skip(11).Take(2))
        Assert.Equal({" ", "", "05/05/1940"}, lignes(3).Split(","c).Skip(23).Take(3))
    End Sub

    <Fact>
    Sub Contrat_prend_MARC_et_laisse_le_divorce()
        Dim f As New Form1
        f.B_m.Checked = True
        f.B_c.Checked = True
        Dim cellules = Convertit(f, "F", "1 CHAR ANSEL", "0 @1U@ FAM", "1 MARR", "2 DATE 5 JUN 1875", "1 MARC",
            "2 DATE 1 MAY 1875", "2 PLAC Gen" & Chr(225) & "eve", "1 DIV", "2 DATE 1890")(2).Split(","c)
        Assert.Equal({"5 JUN 1875", "1 MAY 1875", "Genève"}, {cellules(4), cellules(14), cellules(16)})
    End Sub
End Class
