''' <summary>
''' The keys of the input store. The project file names each value by its key, row and column.
''' </summary>
Public Enum enumInPar
    ' Reinforcement step (clsArmera)
    eArmera_rad_Avkortning_OK_Vanster
    eArmera_rad_Avkortning_OK_Hoger
    eArmera_rad_Avkortning_UK
    eArmera_rad_Min_Armering_UK_Balk
    eArmera_rad_Min_Armering_UK_Platta
    eArmera_rad_Min_Armering_OK_Balk
    eArmera_rad_Min_Armering_OK_Platta
    ' Beam: nodes (row = node number from 1), slope, loads and combinations (clsBeam_bas)
    eNod_Antal
    eNod_x
    eNod_Typ
    eLutning
    eLast_Tak_Delning
    eLast_Tak_Egentyngd
    eLast_Tak_Balkvikt
    eLast_Tak_Variabel
    eLast_Bjalklag_Delning
    eLast_Bjalklag_Egentyngd
    eLast_Bjalklag_Balkvikt
    eLast_Bjalklag_Variabel
    eLastKomb_ULS
    eLastKomb_SLS
    eLastOk
    ' Section (clsSection)
    eSektion_Typ
    eSektion_h
    eSektion_bw
    eSektion_bfok
    eSektion_tfok
    eSektion_tsok
    eSektion_bfuk
    eSektion_tfuk
    eSektion_tsuk
    eSektion_Emodul
    ' Material (clsConcreteMaterial)
    eMaterial_Betong
    eMaterial_ArmOk_Diam
    eMaterial_ArmOk_Stal
    eMaterial_ArmUk_Diam
    eMaterial_ArmUk_Stal
    eMaterial_ArmByg_Diam
    eMaterial_ArmByg_Stal
    eMaterial_CmOk
    eMaterial_CmUk
    eMaterial_Dmax
    ' Exposure class of an edge (clsSS137010, row = enumKant)
    eMiljo_Klass
    ' Parameters (clsParam)
    eParam_Teta
    eParam_AlphaBygel
    eParam_SkarPerBygel
    eParam_kt
    eParam_ZetaUk
    eParam_FIeff
    eParam_ecs
    eParam_Es
    eParam_ep
End Enum
