' Converts a GEDCOM file into up to three CSV files, for individuals, families and sources, named
' after the input as name_I.csv, name_F.csv and name_S.csv. Executer_Click builds the column rows
' from the checkboxes and passes the file to Exploite_ligne one line at a time. On each level-0
' record line, Exploite_ligne writes out the record gathered so far, opens the next output file
' where needed and notes the kind of the new record. Every other line goes to the parser for the
' current kind, which fills shared public fields that Ecrit_ligne writes and then clears. quelfic,
' lequel and queltype carry the state between calls, and the code expects individual records
' first, then family records, then source records.
Imports System.IO

Public Class Form1
    Public fic As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
    ''' <summary>
    ''' Number of the record being read, taken from its level-0 line; it is written as the first
    ''' column and is replaced only after the previous record's row has been written.
    ''' </summary>
    Public individu As Integer = 0
    Dim code As String
    ''' <summary>
    ''' Per-record fields filled by the parsers and cleared by Ecrit_ligne; for families givn and
    ''' surn hold the spouse ids, and for sources givn, surn and sex hold TITL, ABBR and REPO.
    ''' </summary>
    Public sortie, entete, enteteI, enteteU, enteteS, givn, surn, sex, dscr, note As String
    Public indI, indU, indS As Boolean
    ''' <summary>
    ''' b fields hold the first event and d fields the second: birth and death for individuals,
    ''' marriage and divorce or contract for families; while the header is read, bdate and btime
    ''' hold the HEAD date and time.
    ''' </summary>
    Public bdate, bplac, bsour, ddate, dplac, dsour, bnote, dnote, btime, dtime As String
    Public occu, famc, fams As String
    Public ln, lm, ld As String ' syritix
    ''' <summary>
    ''' Sort dates for the first and second event; Ecrit_ligne does not clear bbdate, and it feeds
    ''' the 80-year death estimate.
    ''' </summary>
    Public bbdate As Date
    Public bddate As Date
    Public RowType As String = ""
    ''' <summary>
    ''' Key letter of the latest level-0 line: I, U or S, or F, which ends the run.
    ''' </summary>
    Public cle As String = "0"
    ''' <summary>
    ''' iFr and oFr are the file numbers of the input GEDCOM and the output CSV; stmp holds each
    ''' chunk that is read.
    ''' </summary>
    Public iFr As Short, oFr As Short, stmp As String
    Dim cind As Integer = 0 ' compteur individu
    Dim cfam As Integer = 0 ' compteur famille
    Dim csour As Integer = 0 ' compteur source
    ''' <summary>
    ''' Column separator; supsep removes it from notes so a note stays in one column.
    ''' </summary>
    Public sep As String = ","
    Public GedName, csvname, carac As String
    Public strRecords() As String
    Public lngrecord As Integer
    ''' <summary>
    ''' A single space means no event tag has been seen yet, which lets CHR and BURI fill in only
    ''' when no BIRT or DEAT came first.
    ''' </summary>
    Public type_n As String = " ", type_d As String = " "
    ''' <summary>
    ''' quelfic is the kind of record being read (0 header, 1 individual, 2 family, 3 source, 6 to 8
    ''' a kind not exported), lequel the kind chosen for the new record, and queltype where DATE,
    ''' PLAC, SOUR, NOTE and TIME lines go: 1 first event, 2 second event, 0 or 9 nowhere.
    ''' </summary>
    Public quelfic, queltype, lequel As Byte
    ''' <summary>
    ''' Display text for a date that IsDate rejects, set by date_bizarre and copied into bdate or
    ''' ddate.
    ''' </summary>
    Public nouvo As String
    Public Sub Exploite_ligne(ByVal ligne As String)
        ' elague les niveaux 2
        code = Mid(ligne, 3, 1)
        If code = "@" Then
            ' le niveau 0 a une ligne contraire et doit donc traiter souvent une ligne differente
            ' le 0 commence par @n@ donc (code,ligne) dans l'ordre apparait
            Dim lg As Integer = InStr(5, ligne, "@", CompareMethod.Text) - 5
            cle = Mid(ligne, lg + 4, 1)
            If quelfic = 0 Then
                ' The shared first row of every CSV, built from the HEAD values Exploite_ligne_T
                ' stored; it must exist before ouvre_fic writes it, and ouvre_fic then clears
                ' those fields through Ecrit_ligne.
                entete = "GEDCOM" + sep + "créé par" + sep + surn + sep + " le " + sep + bdate + sep + " à " + sep + btime + vbCrLf
                ' lequel gets 1, 2 or 3 when that kind is selected by the checkboxes, else 6, 7 or
                ' 8; a key other than I, U or S leaves it as it was.
                Select Case cle
                    Case "I"
                        If indI Then
                            lequel = 1
                        Else
                            lequel = 6
                        End If
                    Case "U"
                        If indU Then
                            lequel = 2
                        Else
                            lequel = 7
                        End If
                    Case "S"
                        If indS Then
                            lequel = 3
                        Else
                            lequel = 8
                        End If
                End Select
                ' Only a selected kind opens its file here; an unselected first kind waits for a
                ' later transition to open one.
                If lequel < 5 Then
                    Select Case lequel
                        Case 1
                            ouvre_fic("I")
                        Case 2
                            ouvre_fic("F")
                        Case 3
                            ouvre_fic("S")
                    End Select
                End If
            End If
            ' cle already belongs to the next record, so the finished row is written before
            ' ouvre_fic closes this file, and individu still holds the old number.
            If quelfic = 1 Then
                If indI Then
                    ' A filled PLAC value keeps its own commas, so its parts fill the six place
                    ' columns of the header; an empty place becomes five separators to keep the
                    ' columns aligned.
                    If bplac = "" Then bplac = ",,,,," Else bplac = carspe(bplac)
                    If dplac = "" Then dplac = ",,,,," Else dplac = carspe(dplac)
                    givn = carspe(givn)
                    ' Columns follow enteteI: number, given name, surname, sex, occupation, first
                    ' FAMS id, FAMC id.
                    sortie = individu & sep & givn & sep & surn & sep & sex
                    sortie = sortie + sep + occu + sep + fams + sep + famc
                    If b_l.Checked Then
                        decode_nmd(dscr)
                        sortie = sortie + sep + ln + sep + lm + sep + ld
                    Else
                        sortie = sortie + sep + dscr
                    End If
                    sortie = sortie + sep + supsep(note)
                    ' A date IsDate accepts is its own sort date; otherwise date_bizarre returns
                    ' one and leaves display text in nouvo, so "BEF 1850" gives 1 JAN 1850 and "<
                    ' 1850".
                    If B_n.Checked Then
                        If IsDate(bdate) Then
                            bbdate = bdate
                        Else
                            bbdate = date_bizarre(bdate)
                            bdate = nouvo
                        End If
                        sortie = sortie + sep + type_n + sep + bdate + sep + bbdate
                        sortie = sortie + sep + btime + sep + bplac + sep + bsour
                        sortie = sortie + sep + supsep(bnote)
                    End If
                    If B_d.Checked Then
                        If IsDate(ddate) Then
                            bddate = ddate
                        Else
                            ' With birth columns on and no death date, the sort date is set 80
                            ' years after the birth sort date, so a birth sorted on 1 JUL 1850
                            ' gives 1 JUL 1930.
                            If B_n.Checked And ddate = "" Then
                                bddate = DateAdd(DateInterval.Year, 80, bbdate)
                            Else
                                bddate = date_bizarre(ddate)
                                ddate = nouvo
                            End If
                        End If
                        sortie = sortie + sep + type_d + sep + ddate + sep + bddate
                        sortie = sortie + sep + dtime + sep + dplac + sep + dsour
                        sortie = sortie + sep + supsep(dnote)
                    End If
                    ' Writing also clears every collected field, so the next record starts empty.
                    Ecrit_ligne(sortie)
                    cind = cind + 1
                End If
                ' Files switch only on these transitions, and a key that leads nowhere here keeps
                ' lequel, so records of one kind must come together in the order I, U, S.
                If cle = "U" Then
                    If indU Then
                        lequel = 2
                        ouvre_fic("F")
                    Else
                        lequel = 7
                    End If
                End If
                If cle = "S" Then
                    If indS Then
                        ouvre_fic("S")
                        lequel = 3
                    Else
                        lequel = 8
                    End If
                End If
            End If
            ' The first-event fields hold the marriage and the second-event fields the divorce or
            ' contract, as Exploite_ligne_U fills them; givn and surn hold the HUSB and WIFE ids.
            If quelfic = 2 Then
                If bplac = "" Then bplac = ",,,,," Else bplac = carspe(bplac)
                If dplac = "" Then dplac = ",,,,," Else dplac = carspe(dplac)
                sortie = individu & sep & givn & sep & surn & sep & supsep(note)
                If IsDate(bdate) Then
                    bbdate = bdate
                Else
                    bbdate = date_bizarre(bdate)
                    bdate = nouvo
                End If
                ' B_i and B_c both use the ddate fields, and the handler of each unchecks the
                ' other when it is checked.
                If B_i.Checked Or B_c.Checked Then
                    If IsDate(ddate) Then
                        bddate = ddate
                    Else
                        bddate = date_bizarre(ddate)
                        ddate = nouvo
                    End If
                End If
                sortie = sortie + sep + bdate + sep + bbdate + sep
                sortie = sortie + bplac + sep + bsour + sep + supsep(bnote)
                If B_i.Checked Then
                    sortie = sortie + sep + ddate + sep + bddate + sep
                    sortie = sortie + dplac + sep + dsour + sep + supsep(dnote)
                End If
                If B_c.Checked Then
                    sortie = sortie + sep + ddate + sep + bddate + sep
                    sortie = sortie + dplac + sep + dsour + sep + supsep(dnote)
                End If
                Ecrit_ligne(sortie)
                cfam = cfam + 1
                If cle = "S" Then
                    If indS Then
                        ouvre_fic("S")
                        lequel = 3
                    Else
                        lequel = 8
                    End If
                End If
            End If
            ' The source row gives the number, TITL, ABBR, REPO and dscr under Source, Document,
            ' Nom, Origine and Cote.
            If quelfic = 3 Then
                givn = carspe(givn)
                sortie = individu & sep & givn & sep & surn & sep & sex & sep & dscr
                Ecrit_ligne(sortie)
                csour = csour + 1
                queltype = 0
            End If
            ' Individuals were not exported, so this record is not written; only the file for the
            ' next kind may need opening.
            If quelfic = 6 Then
                If cle = "U" Then
                    If indU Then
                        ouvre_fic("F")
                        lequel = 2
                    Else
                        lequel = 6
                    End If
                End If
                If cle = "S" Then
                    If indS Then
                        ouvre_fic("S")
                        lequel = 3
                    Else
                        lequel = 8
                    End If
                End If
            End If
            If quelfic = 7 Then
                ' on s'attend a avoir des @U@ apres une lecture de U donc ca n'arrive pas
                If cle = "S" Then
                    If indS Then
                        ouvre_fic("S")
                        lequel = 3
                    Else
                        lequel = 8
                    End If
                End If
            End If
            If quelfic = 8 Then
                ' idem au 7
            End If
            ' The F line first passes through the branches above, so the last pending record is
            ' written before the counts are shown and the form closes.
            If cle = "F" Then
                ln = "Fin de conversion. Traité:" & vbCrLf
                If indI Then ln = ln & cind & " individus" & vbCrLf
                If indU Then ln = ln & cfam & " familles" & vbCrLf
                If indS Then ln = ln & csour & " sources" & vbCrLf
                MsgBox(ln)
                Me.Close()
            Else
                ' individu is an Integer, so the characters before the key letter must form a
                ' number. The lengths allow for the tag: " FAM" is four characters and " INDI"
                ' and " SOUR" five, so "0 @12U@ FAM", "0 @12I@ INDI" and "0 @12S@ SOUR" give 12.
                If cle = "U" Then individu = Mid(ligne, 4, Len(ligne) - 9)
                If cle = "I" Or cle = "S" Then individu = Mid(ligne, 4, Len(ligne) - 10)
                quelfic = lequel ' memorise le fichier d'entree
            End If
        Else
            ' Kinds 6, 7 and 8 fall to Case Else, so lines of records that are not exported are
            ' ignored.
            Select Case quelfic
                Case 0 : Exploite_ligne_T(ligne)
                Case 1 : Exploite_ligne_I(ligne) ' Individu
                Case 2 : Exploite_ligne_U(ligne) ' Union
                Case 3 : Exploite_ligne_S(ligne) ' Source
                Case Else
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tags are the four characters from position 3 and values start at position 8, so "2 DATE 3
    ''' MAR 1850" gives "3 MAR 1850"; unlisted tags leave queltype as it was, so lines under them
    ''' can still reach the last event's fields.
    ''' </summary>
    Public Sub Exploite_ligne_I(ByVal ligne As String)
        code = Mid(ligne, 3, 4)
        Select Case code
            Case "BIRT"
                queltype = 1
                type_n = "N"
            Case "DEAT"
                queltype = 2
                type_d = "D"
            ' A christening stands in for birth, with type B, only while type_n is still a space;
            ' a BIRT later in the record still replaces it. BURI does the same for death with type
            ' S.
            Case "CHR"
                If type_n = " " Then
                    queltype = 1
                    type_n = "B"
                Else
                    queltype = 9
                End If
            Case "BURI"
                If type_d = " " Then
                    queltype = 2
                    type_d = "S"
                Else
                    queltype = 9
                End If
            ' Other events set queltype 9 so their DATE, PLAC and SOUR lines are not taken as
            ' birth or death data.
            Case "EVEN" : queltype = 9
            Case "ASSO" : queltype = 9
            Case "RELA" : queltype = 9
            Case "TITL" : queltype = 9
            Case "TYPE" : queltype = 9
            Case "BAPM" : queltype = 9
            Case "BARM" : queltype = 9
            Case "BASM" : queltype = 9
            Case "BLES" : queltype = 9
            Case "CENS" : queltype = 9
            Case "CHR " : queltype = 9
            Case "CHRA" : queltype = 9
            Case "CONF" : queltype = 9
            Case "EMIG" : queltype = 9
            Case "GRAD" : queltype = 9
            Case "IMMI" : queltype = 9
            Case "NATU" : queltype = 9
            Case "ORDN" : queltype = 9
            Case "PROB" : queltype = 9
            Case "RETI" : queltype = 9
            Case "FCOM" : queltype = 9
            Case "ADOP" : queltype = 9
            Case "CREM" : queltype = 9
            Case "OCCU"
                occu = carspe(Mid(ligne, 8, Len(ligne) - 7))
                queltype = 0
            Case "FAMC" ' enfant de
                ' Strips the "@" and the trailing letter with its "@": "1 FAMC @12U@" gives "12",
                ' the number written in the family file.
                famc = Mid(ligne, 9, Len(ligne) - 10)
                queltype = 0
            Case "FAMS" ' conjoint de
                ' Only the first FAMS is kept; a later one leaves queltype untouched.
                If fams = "" Then
                    fams = Mid(ligne, 9, Len(ligne) - 10)
                    queltype = 0
                End If
            Case "GIVN" : givn = Mid(ligne, 8, Len(ligne) - 7)
            Case "SURN" : surn = Mid(ligne, 8, Len(ligne) - 7)
            ' The tag includes the space after SEX, and the value is the one character at position
            ' 7: "1 SEX M" gives "M".
            Case "SEX " : sex = Mid(ligne, 7, 1)
            Case "DATE"
                If queltype = 1 Then bdate = Mid(ligne, 8, Len(ligne) - 7)
                If queltype = 2 Then ddate = Mid(ligne, 8, Len(ligne) - 7)
            Case "PLAC"
                ' Mid with a negative length raises an error, so an empty "2 PLAC" line, six
                ' characters long, is skipped.
                If Len(ligne) > 7 Then
                    If queltype = 1 Then bplac = Mid(ligne, 8, Len(ligne) - 7)
                    If queltype = 2 Then dplac = Mid(ligne, 8, Len(ligne) - 7)
                End If
            ' A level-1 note is the record's own note and ends any event; a deeper note belongs to
            ' the birth or death in progress.
            Case "NOTE"
                If Microsoft.VisualBasic.Left(ligne, 1) = "1" Then
                    note = Mid(ligne, 8)
                    queltype = 0 ' ignore les note de niveau 2
                Else
                    If queltype = 1 Then bnote = Mid(ligne, 8)
                    If queltype = 2 Then dnote = Mid(ligne, 8)
                End If
            ' Continuation lines join with " - ", so "1 NOTE abc" then "2 CONT def" gives "abc -
            ' def"; a CONT at any other level extends the event note instead.
            Case "CONT"
                If Microsoft.VisualBasic.Left(ligne, 1) = "2" Then
                    note = note + " - " + Mid(ligne, 8)
                Else
                    If queltype = 1 Then bnote = bnote + " - " + Mid(ligne, 8)
                    If queltype = 2 Then dnote = dnote + " - " + Mid(ligne, 8)
                End If
            Case "TIME"
                If Len(ligne) > 7 Then
                    If queltype = 1 Then btime = Mid(ligne, 8, Len(ligne) - 7)
                    If queltype = 2 Then dtime = Mid(ligne, 8, Len(ligne) - 7)
                End If
            Case "DSCR" : dscr = Mid(ligne, 8, Len(ligne) - 7)
            Case "SOUR"
                ' Only the id is kept, as for FAMC: "2 SOUR @3S@" gives "3".
                If queltype = 1 Then bsour = Mid(ligne, 9, Len(ligne) - 10)
                If queltype = 2 Then dsour = Mid(ligne, 9, Len(ligne) - 10)
        End Select
    End Sub
    ''' <summary>
    ''' MARR sets queltype 1, and MARC or DIV set queltype 2 when their checkbox is on, so the
    ''' shared date, place, source and note fields take the marriage and the second family event.
    ''' </summary>
    Public Sub Exploite_ligne_U(ByVal ligne As String)
        code = Mid(ligne, 3, 4)
        Select Case code
            Case "MARR"
                If queltype = 1 Then queltype = 9
                queltype = 1
            Case "EVEN" : queltype = 9
            Case "ASSO" : queltype = 9
            Case "DIVF" : queltype = 9
            Case "ENGA" : queltype = 9
            Case "MARB" : queltype = 9
            Case "MARL" : queltype = 9
            Case "ANUL" : queltype = 9
            Case "TITL" : queltype = 9
            Case "OCCU" : queltype = 0
            Case "MARC"
                If B_c.Checked Then queltype = 2 Else queltype = 9
            ' "1 DIV" yields the three-character tag "DIV", while a line with text after the tag
            ' yields "DIV ".
            Case "DIV ", "DIV"
                If B_i.Checked Then queltype = 2 Else queltype = 9
            ' Spouse ids go into givn and surn, which the family row writes under Epoux and
            ' Epouse: "1 HUSB @5I@" gives "5".
            Case "HUSB" : givn = Mid(ligne, 9, Len(ligne) - 10)
            Case "WIFE" : surn = Mid(ligne, 9, Len(ligne) - 10)
            Case "DATE"
                If queltype = 1 Then bdate = Mid(ligne, 8, Len(ligne) - 7)
                If queltype = 2 Then ddate = Mid(ligne, 8, Len(ligne) - 7)
            Case "PLAC"
                If Len(ligne) > 7 Then
                    If queltype = 1 Then bplac = Mid(ligne, 8, Len(ligne) - 7)
                    If queltype = 2 Then dplac = Mid(ligne, 8, Len(ligne) - 7)
                End If
            Case "NOTE"
                If Microsoft.VisualBasic.Left(ligne, 1) = "1" Then
                    note = Mid(ligne, 8)
                    queltype = 0
                Else
                    If queltype = 1 Then bnote = Mid(ligne, 8)
                    If queltype = 2 Then dnote = Mid(ligne, 8)
                End If
            Case "CONT"
                If Microsoft.VisualBasic.Left(ligne, 1) = "2" Then
                    note = note + " - " + Mid(ligne, 8)
                Else
                    If queltype = 1 Then bnote = bnote + " - " + Mid(ligne, 8)
                    If queltype = 2 Then dnote = dnote + " - " + Mid(ligne, 8)
                End If
            Case "DSCR" : dscr = Mid(ligne, 8, Len(ligne) - 7)
            Case "SOUR"
                If queltype = 1 Then bsour = Mid(ligne, 9, Len(ligne) - 10)
                If queltype = 2 Then dsour = Mid(ligne, 9, Len(ligne) - 10)
        End Select
    End Sub
    ''' <summary>
    ''' Lines of seven characters or fewer carry no value, and Mid with a negative length would
    ''' raise an error, so they are skipped.
    ''' </summary>
    Public Sub Exploite_ligne_S(ByVal ligne As String)
        code = Mid(ligne, 3, 4)
        If Len(ligne) > 7 Then
            Select Case code
                Case "TITL" : givn = Mid(ligne, 8, Len(ligne) - 7)
                Case "ABBR" : surn = Mid(ligne, 8, Len(ligne) - 7)
                Case "REPO" : sex = Mid(ligne, 8, Len(ligne) - 7)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' SURN and SOUR both go into surn, so the later line wins; DATE and TIME feed the CSV header
    ''' row, and CHAR sets the encoding carspe checks.
    ''' </summary>
    Public Sub Exploite_ligne_T(ByVal ligne As String)
        code = Mid(ligne, 3, 4)
        Select Case code
            Case "SURN" : surn = Mid(ligne, 8, Len(ligne) - 7)
            Case "DATE" : bdate = Mid(ligne, 8, Len(ligne) - 7)
            Case "TIME" : btime = Mid(ligne, 8, Len(ligne) - 7)
            Case "SOUR" : surn = Mid(ligne, 8, Len(ligne) - 7)
            ' Five characters hold both "ANSEL" and "ANSI", the two values carspe recognises.
            Case "CHAR" : carac = Mid(ligne, 8, 5)
        End Select
    End Sub
    ''' <summary>
    ''' Appends CRLF and writes at the current position of file oFr, then resets every per-record
    ''' field and both type markers, so column rows written through here also clear the HEAD values.
    ''' </summary>
    Public Sub Ecrit_ligne(ByVal ligne As String)
        ligne = ligne + vbCrLf
        FilePut(oFr, ligne)
        givn = ""
        surn = ""
        sex = ""
        dscr = ""
        bdate = ""
        btime = ""
        bplac = ""
        bsour = ""
        ddate = ""
        dtime = ""
        dplac = ""
        dsour = ""
        occu = ""
        famc = ""
        fams = ""
        bnote = ""
        dnote = ""
        note = ""
        type_n = " " : type_d = " "
    End Sub
    ''' <summary>
    ''' Each later test overrides an earlier one, so "nmx" gives ln "n", lm "x" and ld empty; an
    ''' upper-case C gives a lower-case "c".
    ''' </summary>
    Public Sub decode_nmd(ByVal ligne As String)
        ln = "" : lm = "" : ld = ""
        If InStr(1, ligne, "n") Then ln = "n"
        If InStr(1, ligne, "N") Then ln = "N"
        If InStr(1, ligne, "m") Then lm = "m"
        If InStr(1, ligne, "M") Then lm = "M"
        If InStr(1, ligne, "x") Then lm = "x"
        If InStr(1, ligne, "X") Then lm = "X"
        If InStr(1, ligne, "c") Then lm = "c"
        If InStr(1, ligne, "C") Then lm = "c"
        If InStr(1, ligne, "d") Then ld = "d"
        If InStr(1, ligne, "D") Then ld = "D"
    End Sub
    ''' <summary>
    ''' A bare year becomes "ABT year". BEF, AFT, BET and ABT give 1 January, 31 December, 1 January
    ''' and 1 July of the year at the end, with "&lt;", "&gt;", "&lt;" or "~" in nouvo; nouvo keeps
    ''' the input when no prefix matches, and any result IsDate rejects returns 1/1/1515.
    ''' </summary>
    Public Function date_bizarre(ByVal ligne As String) As Date
        Dim res As String = ""
        Dim date_fr As Date = #9/22/1792#
        Dim mois As String
        Dim calen() As String = {"VEND", "BRUM", "FRIM", "NIVO", "PLUV", "VENT", "GERM", "FLOR", "PRAI", "MESS", "THER", "FRUC", "COMP", " "}
        Dim cal_num() As String = {"I", "II", "III", "IV", "V", "VI", "VII", "VIII", "IX", "X", "XI", "XII", "XIII", "XIV"}
        Dim decale() As Double = {0, 365, 730, 1096, 1461, 1826, 2191, 2557, 2922, 3287, 3652, 4018, 4383, 4748, 5113}
        nouvo = ligne
        If Len(ligne) = 4 Then ligne = "ABT " + ligne
        If Len(ligne) > 4 Then
            Select Case Mid(ligne, 1, 3)
                Case "BEF"
                    res = "1 JAN "
                    ' Mid from Len-4 takes the last five characters, a space and the year: "BEF 3
                    ' MAR 1850" gives "1 JAN  1850" and nouvo "< 3 MAR 1850".
                    res = res + Mid(ligne, Len(ligne) - 4, Len(ligne))
                    nouvo = "< " + Mid(ligne, 5, Len(ligne) - 4)
                Case "AFT" 'apres
                    res = "31 DEC "
                    res = res + Mid(ligne, Len(ligne) - 4, Len(ligne))
                    nouvo = "> " + Mid(ligne, 5, Len(ligne) - 4)
                Case "BET" 'entre
                    ' on retient la derniere valeur
                    res = "1 JAN "
                    ' For "BET 1800 AND 1850" the sort date is 1 JAN 1850 and nouvo "< 1800 AND
                    ' 1850".
                    res = res + Mid(ligne, Len(ligne) - 4, Len(ligne))
                    nouvo = "< " + Mid(ligne, 5, Len(ligne) - 4)
                Case "ABT" 'environ
                    res = "1 JUL "
                    res = res + Mid(ligne, Len(ligne) - 4, Len(ligne))
                    nouvo = "~ " + Mid(ligne, 5, Len(ligne) - 4)
                Case "@#D" ' date bizarre
                    If IsNumeric(Mid(ligne, 13, 3)) Then ' bidouillage pour la datation republicaine
                        Dim jj As Byte = CInt(Mid(ligne, 13, 3))
                        ' The month is the four letters after the day and the year is the numeral
                        ' after " an". From 22 Sep 1792 the code adds the day less one, 30 days
                        ' per month position in calen and the decale entry of the year numeral;
                        ' day 12, month VEND, year III adds 11 + 0 + 730 days, giving 3 Oct 1794.
                        mois = Mid(ligne, InStr(14, ligne, " ", CompareMethod.Text) + 1, 4)
                        Dim annee As String = Mid(ligne, InStr(14, ligne, " an", CompareMethod.Text) + 4, Len(ligne) - InStr(14, ligne, " an", CompareMethod.Text))
                        date_fr = date_fr.AddDays(jj - 1) ' je ne sais pas pourquoi il y a un jour de décalage
                        For li As Byte = 0 To 13
                            If calen(li) = mois Then date_fr = date_fr.AddDays(30 * li)
                            If annee = cal_num(li) Then date_fr = date_fr.AddDays(decale(li))
                        Next
                        ' Formatted as text so it passes the same IsDate check as the other
                        ' branches; nouvo keeps the day, month and year from position 14.
                        res = FormatDateTime(date_fr, DateFormat.ShortDate)
                        nouvo = Mid(ligne, 14, Len(ligne) - 13)
                    Else
                        res = #1/1/1515#
                    End If
            End Select
        Else
            res = ligne
        End If
        If IsDate(res) Then
            Return CDate(res)
        Else
            Return #1/1/1515#
        End If
    End Function
    ''' <summary>
    ''' Closes the current output, deletes any earlier CSV of that kind, opens it again and writes
    ''' the shared row and then the kind's column row: "arbre.ged" with "F" gives "arbre_F.csv".
    ''' </summary>
    Public Sub ouvre_fic(ByVal ligne As String)
        ' on utilise le nom du GEDCOM auquel on ajoute _?.csv en evitant les fichiers caches avec le filtre de l'OpenFileDialgue
        csvname = Microsoft.VisualBasic.Left(GedName, Len(GedName) - 4) + "_" + ligne + ".csv"
        FileClose(oFr)
        ' Errors from the delete, such as a file that does not exist yet, are ignored.
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(csvname)
        On Error GoTo 0
        FileOpen(oFr, csvname, OpenMode.Binary)
        FilePut(oFr, entete)
        Select Case ligne
            Case "I" : Ecrit_ligne(enteteI)
            Case "S" : Ecrit_ligne(enteteS)
            Case "F" : Ecrit_ligne(enteteU)
        End Select
        ' Resets the event target so lines of the new record do not reach the fields of the last
        ' event.
        queltype = 0
    End Sub
    ''' <summary>
    ''' Runs carspe, then drops every sep character: with sep ",", "Paris, France" becomes "Paris
    ''' France". Empty input returns empty.
    ''' </summary>
    Public Function supsep(ByVal ligne As String) As String
        Dim sans_sep As String = ""
        Dim II As Integer
        If ligne <> "" Then
            ligne = carspe(ligne)
            For II = 1 To Len(ligne)
                If Mid(ligne, II, 1) <> sep Then sans_sep = sans_sep + Mid(ligne, II, 1)
            Next
        End If
        Return sans_sep
    End Function
    ''' <summary>
    ''' ANSI text is returned unchanged, ANSEL text has each accent byte merged into the letter
    ''' after it, and any other CHAR value, or none, gives an empty string.
    ''' </summary>
    Public Function carspe(ByVal ligne As String) As String
        Dim grave, aigu, cedille, circonflexe, trema As Boolean
        grave = False : aigu = False : cedille = False : circonflexe = False : trema = False
        Dim ial As Integer
        Dim inal As Integer
        Dim sans_accent As Boolean
        Dim converti As String
        converti = "" : sans_accent = True
        If carac = "ANSEL" Then
            ' An ANSEL accent byte comes before the letter it marks. It sets a flag and is not
            ' copied, and the next letter is written as one accented character: 226 then "e" gives
            ' Chr(233). A letter with no accented form here is written plain.
            For ial = 1 To Len(ligne)
                inal = Asc(Mid(ligne, ial, 1))
                Select Case inal
                    Case 226 : aigu = True : sans_accent = False
                    Case 225 : sans_accent = False : grave = True
                    Case 240 : sans_accent = False : cedille = True
                    Case 227 : circonflexe = True : sans_accent = False
                    Case 232 : trema = True : sans_accent = False
                End Select
                If sans_accent Then
                    converti = converti + Chr(inal)
                Else
                    Select Case Mid(ligne, ial, 1)
                        Case "a"
                            If grave Then converti = converti + Chr(224) : grave = False : sans_accent = True
                        Case "c"
                            If cedille Then converti = converti + Chr(231) : cedille = False : sans_accent = True
                        Case "e"
                            If grave Then converti = converti + Chr(232) : grave = False : sans_accent = True
                            If aigu Then converti = converti + Chr(233) : aigu = False : sans_accent = True
                            If circonflexe Then converti = converti + Chr(234) : circonflexe = False : sans_accent = True
                            If trema Then converti = converti + Chr(235) : trema = False : sans_accent = True
                        Case "i"
                            If circonflexe Then converti = converti + Chr(238) : circonflexe = False : sans_accent = True
                            If trema Then converti = converti + Chr(239) : trema = False : sans_accent = True
                        Case "o"
                            If circonflexe Then converti = converti + Chr(244) : circonflexe = False : sans_accent = True
                            If trema Then converti = converti + Chr(246) : trema = False : sans_accent = True
                        Case "u"
                            If grave Then converti = converti + Chr(249) : grave = False : sans_accent = True
                            If trema Then converti = converti + Chr(252) : trema = False : sans_accent = True
                    End Select
                    ' Accent bytes are all 224 or above, so they are never copied plain; a lower
                    ' character that got no accented form is copied as is, and every pending flag
                    ' is cleared.
                    If Not sans_accent And inal < 224 Then
                        converti = converti + Chr(inal) : sans_accent = True
                        grave = False : aigu = False : cedille = False : circonflexe = False : trema = False
                    End If
                End If 'If sans_accent
            Next ial
        End If
        If carac = "ANSI" Then converti = ligne
        Return converti
    End Function
    ''' <summary>
    ''' Asks for the GEDCOM file, builds the column rows from the checkboxes, then reads the file in
    ''' chunks until the end line closes the form. Individuals are exported when birth or death
    ''' columns are chosen, and with nothing chosen the form closes.
    ''' </summary>
    Private Sub Executer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Executer.Click
        Dim FichAff As New OpenFileDialog
        Dim Ficdir As DirectoryInfo
        Dim ligne_coupee As String
        Dim position As Integer
        FichAff.Filter = "Fichiers GEDCOM|*.ged"
        FichAff.Title = "Choisir un fichier GEDCOM"
        If FichAff.ShowDialog = Windows.Forms.DialogResult.OK Then
            Ficdir = My.Computer.FileSystem.GetDirectoryInfo(FichAff.FileName)
            GedName = Ficdir.FullName
        Else
            Me.Close()
            Exit Sub
        End If
        ' ne pas interdire les familles seules. un des parents fictif ?

        ' etape 1: repartition des enregistrements par classe
        '                           A corriger pour les fichiers windows comportant un caractère ANSI et non ASCII
        If GedName = Nothing Then
            MsgBox("Vous devez choisir un fichier a examiner.")
            Exit Sub
        End If
        csvname = Microsoft.VisualBasic.Left(GedName, Len(GedName) - 4) + "_I.csv"
        If B_n.Checked Or B_d.Checked Then indI = True
        If B_m.Checked Then indU = True
        If B_s.Checked Then indS = True
        If indI Or indU Or indS Then
        Else
            Me.Close()
            Exit Sub
        End If
        ' Column names follow the order of the individual row in Exploite_ligne under the same
        ' checkboxes; the six place columns take the comma-separated parts of a PLAC value.
        enteteI = "Individu" + sep + "Prenom" + sep + "Nom" + sep
        enteteI = enteteI + "Sexe" + sep + "Profession" + sep + "Union1" + sep + "Parents"
        If b_l.Checked Then
            enteteI = enteteI + sep + "syritix_n" + sep + "syritix_m" + sep + "syritix_d"
        Else
            enteteI = enteteI + sep + "description"
        End If
        enteteI = enteteI + sep + "note"

        If B_n.Checked Then
            enteteI = enteteI + sep + "Type_naissance"
            enteteI = enteteI + sep + "date_naissance" + sep + "date_tri_naissance" + sep + "heure_naissance" + sep + "ville_naissance" + sep + "code_naissance"
            enteteI = enteteI + sep + "departement_naissance" + sep + "region_naissance" + sep + "pays_naissance" + sep + "subdivision_naissance" + sep + "source_naissance"
            enteteI = enteteI + sep + "note_naissance"
        End If

        If B_d.Checked Then
            enteteI = enteteI + sep + "Type_deces"
            enteteI = enteteI + sep + "date_deces" + sep + "date_tri_deces" + sep + "heure_deces" + sep + "ville_deces" + sep + "code_deces"
            enteteI = enteteI + sep + "departement_deces" + sep + "region_deces" + sep + "pays_deces" + sep + "subdivision_deces" + sep + "source_deces"
            enteteI = enteteI + sep + "note_deces"
        End If

        enteteU = "Famille" + sep + "Epoux" + sep + "Epouse" + sep + "Note"
        enteteU = enteteU + sep + "date_mariage" + sep + "date_tri_mariage" + sep + "ville_mariage" + sep + "code_mariage"
        enteteU = enteteU + sep + "departement_mariage" + sep + "region_mariage" + sep + "pays_mariage" + sep + "subdivision_mariage" + sep + "source_mariage"
        enteteU = enteteU + sep + "note_mariage"
        If B_i.Checked Then
            enteteU = enteteU + sep + "date_divorce" + sep + "date_tri_divorce" + sep + "ville_divorce" + sep + "code_divorce"
            enteteU = enteteU + sep + "departement_divorce" + sep + "region_divorce" + sep + "pays_divorce" + sep + "subdivision_divorce" + sep + "source_divorce"
            enteteU = enteteU + sep + "note_divorce"
        End If
        If B_c.Checked Then
            enteteU = enteteU + sep + "date_contrat" + sep + "date_tri_contrat" + sep + "ville_contrat" + sep + "code_contrat"
            enteteU = enteteU + sep + "departement_contrat" + sep + "region_contrat" + sep + "pays_contrat" + sep + "subdivision_contrat" + sep + "source_contrat"
            enteteU = enteteU + sep + "note_contrat"
        End If

        enteteS = "Source" + sep + "Document" + sep + "Nom" + sep + "Origine" + sep + "Cote"
        position = 1 : ligne_coupee = ""
        iFr = FreeFile()
        ' The output file takes the number after the input's.
        oFr = iFr + 1
        FileOpen(iFr, GedName, OpenMode.Binary)

        Do
            stmp = New String(" "c, 10000)
            ' Each pass reads 10000 characters from position, splits them on CRLF and handles
            ' every piece but the last, which may be a line cut at the chunk end.
            FileGet(iFr, stmp, position)
            strRecords = Split(stmp, vbCrLf)
            For lngrecord = 0 To UBound(strRecords) - 1
                Call Exploite_ligne(strRecords(lngrecord))
            Next
            ligne_coupee = strRecords(UBound(strRecords))
            ' A chunk whose first piece is empty, one that starts with CRLF, is the loop's only
            ' exit: a line with key F goes to Exploite_ligne, which writes the last record and
            ' shows the counts.
            If strRecords(0) = "" Then
                stmp = "0 @999F@"
                Call Exploite_ligne(stmp)
                Me.Close()
                Exit Sub
            End If
            ' The next read starts at the cut line. If it is 37 characters long, position moves by
            ' 9963.
            position = position + 10000 - Len(ligne_coupee)
        Loop
    End Sub

    ''' <summary>
    ''' MARC and DIV both fill the second family event, so checking one of B_i and B_c unchecks the
    ''' other.
    ''' </summary>
    Private Sub B_i_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_i.CheckedChanged
        If B_i.Checked Then B_c.Checked = False
    End Sub

    Private Sub B_c_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_c.CheckedChanged
        If B_c.Checked Then B_i.Checked = False
    End Sub

    ''' <summary>
    ''' Divorce and contract columns belong to the family file, so unchecking B_m clears both.
    ''' </summary>
    Private Sub B_m_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_m.CheckedChanged
        If B_m.Checked Then
        Else
            B_i.Checked = False
            B_c.Checked = False
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
