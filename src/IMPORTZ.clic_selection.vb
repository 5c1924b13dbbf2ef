Option Strict Off
Option Explicit On
Partial Module IMPORTZ

    ''' <summary>
    ''' Bouton "sélectionner" de Feuille4 : le champ courant (posit) devient la sélection sele. Elles vont par
    ''' paires, x et y, une par courbe g = jimp / 2 arrondi au-dessus ; la première d'une paire demande aussi les
    ''' enregistrements (cblevel), chacune son axe (sellevel). Une annulation défait la paire en cours, ou toutes
    ''' si l'utilisateur recommence tout. raz = "O" vide les choix avant la sélection. Le pendant de
    ''' Feuille10.sélectionner_Click, que clic_finselect conclut.
    ''' </summary>
    Public Sub clic_selection()
        Dim complet As Single
        Dim k As Short
        Feuille4.Hide()
        sele = sele + 1
        ReDim Preserve champ(sele)
        If UCase(raz) = "O" Then
            jimp = 0 : sele = 0 : raz = ""
            ReDim fin(15) : ReDim début(15) : ReDim numfield(15, 2)
        End If
        champ(sele) = inname(posit)
        drz_print(41, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)
        jimp = jimp + 1
        complet = jimp / 2
        g = -Int(-complet)
        If complet - Int(complet) > 0 Then
            If cblevel() = 1042 Then GoTo annul
            If testkit(2) Then Exit Sub
        End If
        If sellevel() = 1042 Then GoTo annul
        If testkit(2) Then Exit Sub
        ' Les boutons reviennent ; "finselect" seulement quand la paire de la courbe g est complète.
        drz_cls(41, 0)
        drz_print(41, 0, mess(381, 0) & Space(1) & sele & Space(1) & mess(382, 0), 0, 0)
        If sele Mod 2 = 0 Then
            drz_print(41, 0, mess(383, 0), 0, 0)
            drz_print(41, 0, mess(384, 0), 0, 0)
        Else
            drz_print(41, 0, mess(385, 0), 0, 0)
            If numfield(g, 1) = 0 Then drz_print(41, 0, mess(386, 0) & Space(1) & g, 0, 0)
            If numfield(g, 2) = 0 Then drz_print(41, 0, mess(387, 0) & Space(1) & g, 0, 0)
        End If
        Feuille4.sélectionner.Enabled = True
        Feuille4.précédent.Enabled = True
        Feuille4.suivant.Enabled = True
        Feuille4.classement.Enabled = True
        Feuille4.compatcritere(champx(g) = "")
        Feuille4.finselect.Enabled = (sele Mod 2 = 0)
        Exit Sub
annul:
        If showmess(1, mess(375, 0), 36, mess(99, 0)) = 6 Then
            For k = 1 To g
                numfield(k, 1) = 0 : numfield(k, 2) = 0 : champx(k) = ""
            Next k
            jimp = 0 : sele = 0
        Else
            showmess(0, mess(753, 0) & g, 64, mess(37, 0))
            numfield(g, 1) = 0 : numfield(g, 2) = 0 : champx(g) = ""
            ' une paire à moitié faite recule d'un choix, une paire entière de deux
            If complet - Int(complet) > 0 Then k = 1 Else k = 2
            jimp = jimp - k
            sele = maxumi(0, sele - k)
        End If
        intermed = ""
        Feuille4.sélectionner.Enabled = True
    End Sub

End Module
