' Lays out the combination-group controls by chaining each position off a control placed earlier,
' and rebuilds the balloon tooltip whose attached controls depend on ParEnCours. BullAide_init
' disposes any existing tooltip, then creates a new one only when My.Settings.InfoBulles is set,
' leaving BullAide as Nothing otherwise.
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form



    Public Sub Dimmension_GroupComb()

        ' BttnCan must be placed first, and TBarComb before LblValComb, because later positions
        ' read earlier Location and Size values; with BttnCan at Y 60, TBarComb lands at Y 56.
        BttnCan.Location = New Point(marge, 60)
        LblMaxComb.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 50, EcarBord)
        TBarComb.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 20, BttnCan.Location.Y - 4)
        LblValComb.Location = New Point(TBarComb.Location.X + TBarComb.Size.Width + 20, BttnCan.Location.Y + 2)
        ' Sits 4 pixels left of LblValComb, on LblMaxComb's row raised by 2.
        BttnDéfComb.Location = New Point(LblValComb.Location.X - 4, LblMaxComb.Location.Y - 2)
        LblComb.Location = New Point(LblValComb.Location.X + LblValComb.Size.Width + 30, LblValComb.Location.Y)
        LblRemComb.Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 25)

    End Sub
    Public Sub BullAide_init()
        'déclaration de l'aide info-bulle
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' Delays are in milliseconds: the tip appears after 1 s and hides after 4 s.
                .AutoPopDelay = 4000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                ' Any other ParEnCours value yields a tooltip attached to no control.
                Select Case ParEnCours
                    Case 13
                        .SetToolTip(Lbl_Const01_12pt, Rôle_Informat_Aid)
                    Case 14
                        .SetToolTip(TitrBilCharts, DivDuTrav_Aid_Txt)
                        .SetToolTip(Chart2, DivDuTrav_Aid_Txt)
                    Case 20
                        .SetToolTip(BttnControl_Compt, FormPAR_Cliquer_pour_Couleurs_Txt)
                        .SetToolTip(BttnControl_Regle, FormPAR_Cliquer_pour_Couleurs_Txt)
                        .SetToolTip(BttnControl_Attrib, FormPAR_Cliquer_pour_Couleurs_Txt)
                    Case 27
                        .SetToolTip(Lbl_TitrNoLic, FormPAR_LicAid_Txt)
                        .SetToolTip(Lbl_TitrNoUt, FormPAR_LicAid_Txt)
                        .SetToolTip(Bttn_Copier, FormPAR_CopierAide_Txt)
                        .SetToolTip(Lbl_NoUt, FormPAR_LicAid_Txt)
                        .SetToolTip(Lbl_Mail, FormPAR_MailAide_Txt)
                        .SetToolTip(Bttn_Contact, FormPAR_PbContact_Txt)
                End Select
            End With
        End If
    End Sub


End Class
