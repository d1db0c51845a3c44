Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WindowsApplication.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_DE_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_DE_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_EN_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_EN_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_ES_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_ES_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_FR_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_FR_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_IT_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_IT_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_RU_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_RU_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Commencer_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Commencer_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Commencer_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Commencer_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Commencer_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Commencer_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Commencer_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Commencer_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Complément_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Complément_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Distribution_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Distribution_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Ex_de_Sessions_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Ex_de_Sessions_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Ex_de_Sessions_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Ex_de_Sessions_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Ex_de_Sessions_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Ex_de_Sessions_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_FAQ_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_FAQ_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_L_Affichage_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_L_Affichage_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Le_Modèle_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Le_Modèle_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_ModExpress_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_ModExpress_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_CELLULE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_CELLULE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_EQUIPE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_EQUIPE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_EQUIPE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_EQUIPE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_MISSIONS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_MISSIONS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_MISSIONS_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_MISSIONS_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_OBJECTIFS_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_OBJECTIFS_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_PERSONNEL_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_PERSONNEL_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_PERSONNEL_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_PERSONNEL_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_PERSONNEL_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_PERSONNEL_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_TÂCHES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_TÂCHES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_TÂCHES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_TÂCHES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_TÂCHES_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_TÂCHES_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_TÂCHES_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_TÂCHES_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Module_TÂCHES_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Module_TÂCHES_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Placer_un_congé_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Placer_un_congé_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Placer_une_tache_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Placer_une_tache_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Planification_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Planification_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Quotas_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Quotas_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Recherche_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Recherche_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Recherche_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Recherche_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Recherche_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Recherche_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Recherche_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Recherche_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Recherche_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Recherche_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A_TR_Sélectionner_Zone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_TR_Sélectionner_Zone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Backup_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Backup_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_06", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_07", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_08() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_08", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_09() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_09", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_13", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_17() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_17", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_18() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_18", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_19() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_19", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_23() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_23", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_26", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_27() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_27", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_28() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_28", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_29() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_29", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_30() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_30", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_31() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_31", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_33() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_33", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_34() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_34", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_35() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_35", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_36() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_36", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_37() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_37", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_38() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_38", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_39() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_39", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_41() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_41", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_42() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_42", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_43() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_43", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_44() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_44", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_45() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_45", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_46() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_46", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_47() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_47", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_49() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_49", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_50() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_50", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_51() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_51", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_52() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_52", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_53() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_53", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_54() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_54", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_55() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_55", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_56() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_56", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_57() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_57", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_58() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_58", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_59() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_59", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_60() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_60", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_61() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_61", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_62() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_62", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_63() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_63", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_65() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_65", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_66() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_66", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_67() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_67", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_68() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_68", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BG_69() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BG_69", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CarréCoul() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CarréCoul", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_DE_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_DE_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_DE_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_DE_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_EN_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_EN_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_EN_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_EN_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_ES_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_ES_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_ES_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_ES_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_FR_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_FR_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_FR_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_FR_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_IT_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_IT_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_IT_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_IT_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_RU_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_RU_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_RU_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_RU_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_TR_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_TR_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Contrat_2LPlan_TR_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contrat_2LPlan_TR_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Echanger() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Echanger", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Enregistrer_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Enregistrer_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Excel_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Excel_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Flèche_01___préc___petit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flèche_01___préc___petit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Flèche_01___suiv___petit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flèche_01___suiv___petit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Continu_cycle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Continu_cycle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Continuer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Continuer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Distrib() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Distrib", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Enregistrer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Enregistrer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Jour_Ott() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Jour_Ott", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Méca() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Méca", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Permuter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Permuter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___Répertoire() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___Répertoire", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico___WE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico___WE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_CaptDoss() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_CaptDoss", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_Curseurs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_Curseurs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_ExcelDoss() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_ExcelDoss", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_GrimFer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_GrimFer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_GrimOuv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_GrimOuv", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_PdfDossPdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_PdfDossPdf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ico_StatDgt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ico_StatDgt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Mécanisme_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mécanisme_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PDF_14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PDF_14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Rest1Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Rest1Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Rest1Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Rest1Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Secu1Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Secu1Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Secu1Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Secu1Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Secu2Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Secu2Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Secu2Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Secu2Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Skel1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Skel1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Skel1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Skel1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlan4Skel1vac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlan4Skel1vac", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanCrec1bgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanCrec1bgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanCrec1byk() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanCrec1byk", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanCrec1vak() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanCrec1vak", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanCrec1zbz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanCrec1zbz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc1bgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc1bgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc1byk() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc1byk", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc1vak() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc1vak", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc1zbz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc1zbz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc2bgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc2bgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc2byk() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc2byk", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc2vak() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc2vak", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanEduc2zbz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanEduc2zbz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanRest1Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanRest1Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanRest1Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanRest1Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanRest1Mod1vac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanRest1Mod1vac", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanRest1Mod1zoz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanRest1Mod1zoz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu1Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu1Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu1Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu1Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu1Mod1vac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu1Mod1vac", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu1Mod1zoz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu1Mod1zoz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu2Mod1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu2Mod1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu2Mod1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu2Mod1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu2Mod1vac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu2Mod1vac", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSecu2Mod1zoz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSecu2Mod1zoz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSkel1byc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSkel1byc", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSkel1dgt() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSkel1dgt", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSkel1vac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSkel1vac", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RePlanSkel1zoz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RePlanSkel1zoz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Thèmes() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Thèmes", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Module
End Namespace
