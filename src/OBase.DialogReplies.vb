Partial Module OBase

    ' Icon codes index the white half of Form_DIA's lists; with a title Form_DIA adds NbrIco_01
    ' (PetitIconList, 44 white then 44 grey) or NbrIco_02 (GrosIconList1/2/3, 10 white then 10 grey).
    Public Const NbrIco_01 As Integer = 44 , NbrIco_02 As Integer = 10
    ' PetitIconList (dialogs with TaiIcon 1). Ico_Interdiction = 1 is in OBase.DialogsAndTime.vb.
    Public Const Ico_Information As Integer = 0 , Ico_ExclamOrange As Integer = 2 , Ico_ExclamaRouge As Integer = 3 ,
                 Ico_Question As Integer = 4 , Ico_EnregistrAll As Integer = 6 , Ico_EnregistrYll As Integer = 7 ,
                 Ico_Finger As Integer = 8 , Ico_Ecrire As Integer = 9 , Ico_Taille As Integer = 10 , Ico_Halte As Integer = 11 ,
                 Ico_ImporSes As Integer = 13 , Ico_ImporMod As Integer = 14 , Ico_Exit As Integer = 15 , Ico_Quitter As Integer = 16 ,
                 Ico_Coeur As Integer = 17 , Ico_Déçu As Integer = 40
    ' GrosIconList1/2/3 (dialogs with TaiIcon 2). Ico_Engrenage = 3 is in OBase.DialogsAndTime.vb.
    Public Const Ico_Cerveau As Integer = 0 , Ico_Stagne As Integer = 1 , Ico_Prépa As Integer = 2 , Ico_Attente As Integer = 4 ,
                 Ico_Affichage As Integer = 5 , Ico_Arrêt As Integer = 6 , Ico_Combi As Integer = 7 , Ico_NoFound As Integer = 8 ,
                 Ico_Admin As Integer = 9
    ' Box kinds of Form_DIA. Box_Ok = 1, Box_Rep_OkCancel = 2 and Box_Rep_OuiNon = 3 are in OBase.DialogsAndTime.vb.
    Public Const Box_NOk As Integer = 0 , Box_Rep_String As Integer = 4 , Box_Rep_MoreSol As Integer = 5 , Box_Rep_Stagne As Integer = 6

    ''' <summary>
    ''' A face drawn at random among the small list's emoticons, 18 (Perplexe) to 35 (Cacher), for a
    ''' rule that only warns.
    ''' </summary>
    Public Function EmOrang() As Integer
        Return CInt(Int(18 * Rnd())) + 18
    End Function

    ''' <summary>
    ''' A face drawn at random among the strongest emoticons, 36 (Stressé) to 43 (Colère).
    ''' </summary>
    Public Function EmoRouge() As Integer
        Return CInt(Int(8 * Rnd())) + 36
    End Function

    Public Function MonDial_Ok(Titr As String , Mess01 As String , Optional Mess02 As String = "" , Optional TypIcon As Integer = -1) As Boolean
        Return MonDial_Ok_Sign(Titr , Mess01 , "" , Mess02 , TypIcon)
    End Function

    ' MoreSol and Stagne are asked from the search's background thread too, so, like MonDial_PopUp,
    ' they take no owner. Both are placed at DIAPosX, DIAPosY, which the callers set. Cancel gives "".
    Public Function MonDial_MoreSol(Titr As String , Mess01 As String , Mess02 As String , TypIcon As Integer , RépDéf As String) As String
        Using dia As New Form_DIA(Titr , Mess01 , Mess02 , "" , Box_Rep_MoreSol , TypIcon , RépDéf , DIAPosX , DIAPosY , 0 , 2)
            If dia.ShowDialog() = DialogResult.OK Then Return dia.RéponseDIA Else Return ""
        End Using
    End Function

    Public Function MonDial_Stagne(Titr As String , Mess01 As String , Mess02 As String , RépDéf As String , TypIcon As Integer) As String
        Using dia As New Form_DIA(Titr , Mess01 , Mess02 , "" , Box_Rep_Stagne , TypIcon , RépDéf , DIAPosX , DIAPosY , 0 , 2)
            If dia.ShowDialog() = DialogResult.OK Then Return dia.RéponseDIA Else Return ""
        End Using
    End Function

    ''' <summary>
    ''' The name typed, or "" on Cancel.
    ''' </summary>
    Public Function Réponse_String(Titr As String , Mess01 As String , Optional Mess02 As String = "" , Optional TypIcon As Integer = -1 ,
                                   Optional RépDéf As String = "" , Optional PosX As Integer = -1 , Optional PosY As Integer = -1) As String
        Using dia As New Form_DIA(Titr , Mess01 , Mess02 , "" , Box_Rep_String , TypIcon , RépDéf , PosX , PosY , 0 , 1)
            If dia.ShowDialog(FormParent) = DialogResult.OK Then Return dia.RéponseDIA Else Return ""
        End Using
    End Function

    ' The four yes/no forms return True for Ok or Oui. Bool uses the small icons, BoolBig the large ones.
    Public Function Réponse_Bool(Titr As String , Mess01 As String , Mess02 As String , TypBox As Integer , TypIcon As Integer , PosX As Integer , PosY As Integer) As Boolean
        Return Réponse_Bool_Sign(Titr , Mess01 , Mess02 , "" , TypBox , TypIcon , PosX , PosY)
    End Function

    Public Function Réponse_BoolBig(Titr As String , Mess01 As String , Mess02 As String , TypBox As Integer , TypIcon As Integer , PosX As Integer , PosY As Integer) As Boolean
        Return Réponse_BoolBig_Sign(Titr , Mess01 , Mess02 , "" , TypBox , TypIcon , PosX , PosY)
    End Function

    Public Function Réponse_Bool_Sign(Titr As String , Mess01 As String , Mess02 As String , Sign As String , TypBox As Integer , TypIcon As Integer , PosX As Integer , PosY As Integer) As Boolean
        Using dia As New Form_DIA(Titr , Mess01 , Mess02 , Sign , TypBox , TypIcon , "" , PosX , PosY , 0 , 1)
            Return dia.ShowDialog(FormParent) = DialogResult.OK
        End Using
    End Function

    Public Function Réponse_BoolBig_Sign(Titr As String , Mess01 As String , Mess02 As String , Sign As String , TypBox As Integer , TypIcon As Integer , PosX As Integer , PosY As Integer) As Boolean
        Using dia As New Form_DIA(Titr , Mess01 , Mess02 , Sign , TypBox , TypIcon , "" , PosX , PosY , 0 , 2)
            Return dia.ShowDialog(FormParent) = DialogResult.OK
        End Using
    End Function

    ''' <summary>
    ''' Monthly twin of BBase.Mess_TypBlocHeb: numbers 0 to 12 (the Bloc_ constants) map to a block
    ''' type text; any other number gives an empty string.
    ''' </summary>
    Public Function Mess_TypBlocMen(No As Integer) As String
        Select Case No
            Case Bloc_MaxHeb : Return Bloc_MaxHeb_Txt
            Case Bloc_MinHeb : Return Bloc_MinHeb_Txt
            Case Bloc_VaCons : Return Bloc_VaCons_Txt
            Case Bloc_HrCons : Return Bloc_HrCons_Txt
            Case Bloc_TouVa : Return Bloc_TouVa_Txt
            Case Bloc_QuoMax : Return Bloc_QuoMax_Txt
            Case Bloc_QuoMin : Return Bloc_QuoMin_Txt
            Case Bloc_VAD : Return Bloc_VAD_Txt
            Case Bloc_EcarNeg : Return Bloc_EcarNeg_Txt
            Case Bloc_UniWE : Return Bloc_UniWE_Txt
            Case Bloc_MaxWET : Return Bloc_MaxWET_Txt
            Case Bloc_MaxWECT : Return Bloc_MaxWECT_Txt
            Case Bloc_MaxWELC : Return Bloc_MaxWELC_Txt
            Case Else : Return ""
        End Select
    End Function

End Module
