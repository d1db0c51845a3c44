' Button handlers for this form. The planning handler adds the person named in ComboNomDgt and
' TxtPrenomDgt to the week block chosen in ComboWeekOtt, or removes them if they are already in
' it. It works on ClsBlp when OBase.ModAll is true and on ClsByc otherwise, saves the block, then
' reopens the matching session form and refreshes the open views. The other handlers show the
' global FormSta view and toggle the stored layout flag.
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

#Region "   P_A_R_T_1 OBJETS GENERAUX"

#End Region

#Region "   P_A_R_T_4 : PLANIFICATION DE NOMBREUX MEDECINS PARTICULIERS"
    Private Sub LblPlanif_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Hebdo"
    End Sub

    Private Sub BttnPlanifPart_Click(sender As System.Object, e As System.EventArgs) Handles BttnPlanifPart.Click
        Dim Idx, IdxBlc As Integer
        Dim CkConfoWe, CkTailleBlc As Boolean

        ' Index_LstDgt returns -1 when no entry matches, which leads to the not-found message
        ' below.
        Idx = OBase.ClsDgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)

        If Idx > -1 Then
            OBase.ClsDgt.Id_Dgt = Idx
            DgtId = OBase.ClsDgt.lstDgt(Idx)
            DgtId.IdLst = Idx

            ' SelectedIndex is zero-based while TabBlc is used from 1, so the third entry maps to
            ' block 3; with no selection it is -1, giving 0 and an early exit.
            IdxBlc = ComboWeekOtt.SelectedIndex + 1
            If IdxBlc < 1 Then Exit Sub

            If OBase.ModAll Then
                ' CkConfoWe is true when the person is already in the block, and CkTailleBlc is
                ' true while the block holds fewer than 20 people.
                CkConfoWe = OBase.ClsBlp.TabBlc(IdxBlc).Contient(DgtId) > -1
                CkTailleBlc = OBase.ClsBlp.TabBlc(IdxBlc).NbrDeDgt < 20
            Else
                CkConfoWe = OBase.ClsByc.TabBlc(IdxBlc).Contient(DgtId) > -1
                CkTailleBlc = OBase.ClsByc.TabBlc(IdxBlc).NbrDeDgt < 20
            End If

            ' The refusal appears only for an add, when the person is absent and the block already
            ' holds 20 or more.
            If CkConfoWe = False Then
                ' PB SI 20 EST INDIQUE IL FAUT ALLER DANS FORMATIONS | MEDECIN SELECTIONNE PAS DE PLAGE LIVREE
                If CkTailleBlc = False Then
                    OBase.MonDial_Ok(LBase.Planification_Refusée_Txt, LBase.FormDGT_Max_Planif_Txt & " : [ " & 20.ToString & " ]", "", OBase.Ico_Interdiction)
                End If
            End If

            ' Removal is always allowed, but an add needs room; with 20 people and the person
            ' absent, both flags are false and nothing changes.
            If CkConfoWe = True Or CkTailleBlc = True Then
                OBase.RecalFormDgt = True
                If OBase.ModAll Then
                    If CkConfoWe = True Then
                        OBase.ClsBlp.TabBlc(IdxBlc).Retirer(DgtId.NomDgt, DgtId.PrenomDgt)
                        OBase.ClsBlp.Enreg_Bloc(IdxBlc)
                    Else
                        OBase.ClsBlp.TabBlc(IdxBlc).Rajouter(DgtId, IdxBlc)
                        OBase.ClsBlp.Enreg_Bloc(IdxBlc)
                    End If
                    ' These flags are set before InitPourZon runs and the planning forms are
                    ' closed and reopened.
                    OBase.ClsAll.AllDependMustbeCalled = True
                    OBase.ClsAll.ZonDependMustbeCalled = True
                    OBase.ClsAll.ReMiser = True
                    OBase.ClsBlp.InitPourZon(OBase.NomSessEnCours) ' POUR SAVOIR QUELS BLOCS RECA POUR ZON
                    My.Forms.Form_AIN.FERMETURE_FORMALL()
                    My.Forms.Form_AIN.SESSION_Planning_FORM()
                    ' Each branch ends by calling Init_IdDgt_Lin on the other store: ClsYll here
                    ' and ClsAll in the model branch.
                    OBase.ClsYll.Init_IdDgt_Lin()
                Else
                    If CkConfoWe = True Then
                        OBase.ClsByc.TabBlc(IdxBlc).Retirer(DgtId.NomDgt, DgtId.PrenomDgt)
                        OBase.ClsByc.Enreg_Bloc(IdxBlc)
                    Else
                        OBase.ClsByc.TabBlc(IdxBlc).Rajouter(DgtId, IdxBlc)
                        OBase.ClsByc.Enreg_Bloc(IdxBlc)
                    End If
                    OBase.ClsYll.ReMiser = True
                    My.Forms.Form_AIN.FERMETURE_FORMYLL()
                    My.Forms.Form_AIN.SESSION_Modèle_FORM()
                    OBase.ClsAll.Init_IdDgt_Lin()
                End If

                OBase.PosiFormPlus()

                ' Only the parameter views 11, 14 and 25 are refreshed; any other view is left as
                ' it is.
                If OBase.FormPar IsNot Nothing Then
                    If OBase.FormPar.ParEnCours = 11 Then
                        OBase.FormPar.Rafraichir(11)
                    End If
                    If OBase.FormPar.ParEnCours = 14 Then
                        OBase.FormPar.Rafraichir(14)
                    End If
                    If OBase.FormPar.ParEnCours = 25 Then
                        OBase.FormPar.Rafraichir(25)
                    End If
                End If
                If OBase.FormSta IsNot Nothing Then
                    OBase.FormSta.Close()
                End If
                Me.Rafraichir(True)
            End If
        Else
            OBase.MonDial_Ok("", ComboNomDgt.Text & " " & TxtPrenomDgt.Text & OBase.Est_introuvable_Txt, "", OBase.Ico_ExclamaRouge)
        End If
    End Sub
#End Region

#Region "P_A_R_T_5 FENETRE SCROLLABLE DES DEMANDEURS EN GLOBAL"
    Private Sub Bttn_Glob_Click(sender As System.Object, e As System.EventArgs) Handles Bttn_Glob.Click
        ' SIMPLEMENT L'AFFICHAGE EN GLOBAL DES DEMANDES POUR CONFO
        If OBase.FormSta Is Nothing Then
            ' A single FormSta is created on first use, as an MDI child of OBase.FormParent, and
            ' reused after that.
            OBase.FormSta = New Form_STA
            OBase.FormSta.MdiParent = OBase.FormParent
        End If
        ' ACTUA_LLcZon runs before FormSta.Rafraichir.
        OBase.ClsAll.ACTUA_LLcZon()

        OBase.FormSta.Rafraichir()
        ' This places FormSta to the left of this form with the bottom edges aligned. With this
        ' form at (500,100) and 400x600, and FormSta at 300x200, FormSta goes to (200,500).
        OBase.FormSta.Location = New Point(Location.X - OBase.FormSta.Size.Width, Location.Y + Size.Height - OBase.FormSta.Size.Height)
        OBase.FormSta.Activate()
        OBase.FormSta.Show()
    End Sub
#End Region

#Region " P_A_R_T_8   :  REDIMENSIONNEMENT/TRANSFO DU FORM SI CONTIENT PAS DE DEMANDE DE VACANCES A VALIDER"
    Private Sub BttnRedim_Click(sender As System.Object, e As System.EventArgs) Handles BttnRedim.Click
        ' The flag is flipped and saved in settings, and RedimFormMorf_Dgt then applies the new
        ' layout.
        My.Settings.FDgtPrime = Not My.Settings.FDgtPrime
        My.Forms.Form_AIN.RedimFormMorf_Dgt()
    End Sub
#End Region

End Class
