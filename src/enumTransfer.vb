''' <summary>
''' Names the values for node, ultimate, crack-width and geometry data, plus project information. No
''' value is set explicitly, so members count up from 0 in declaration order. That gives
''' eTransfer_beg 0, eTransfer_NodeLine_Id 1, the ultimate M, N and V triples 3 to 14, the
''' crack-width triples 15 to 20, geometry 21 to 25, eTransfer_end 26 and eInfo_ProjectData_Line1
''' 29. eTransfer_beg and eTransfer_end sit just before and after the node, force and geometry
''' members. Adding a member anywhere shifts the number of every member after it.
''' </summary>
Public Enum enumTransfer
    eTransfer_beg
    '########################
    ' Ultimate
    '########################
    'Mmax
    eTransfer_NodeLine_Id
    eTransfer_Node_NodeNumber
    eTransfer_Ultimate_Mmax_M
    eTransfer_Ultimate_Mmax_N
    eTransfer_Ultimate_Mmax_V
    'Mmin
    eTransfer_Ultimate_Mmin_M
    eTransfer_Ultimate_Mmin_N
    eTransfer_Ultimate_Mmin_V
    'Vmax
    eTransfer_Ultimate_Vmax_M
    eTransfer_Ultimate_Vmax_N
    eTransfer_Ultimate_Vmax_V
    'Vmin
    eTransfer_Ultimate_Vmin_M
    eTransfer_Ultimate_Vmin_N
    eTransfer_Ultimate_Vmin_V
    '########################
    ' Service/Crackwidth
    '########################
    'Mmax
    eTransfer_ServiceCrackWidth_Mmax_M
    eTransfer_ServiceCrackWidth_Mmax_N
    eTransfer_ServiceCrackWidth_Mmax_V
    'Mmin
    eTransfer_ServiceCrackWidth_Mmin_M
    eTransfer_ServiceCrackWidth_mMin_N
    eTransfer_ServiceCrackWidth_Mmin_V
    '########################
    'GEOMETRY
    '########################
    'Type
    eTransfer_Geometry_type
    'bw
    eTransfer_Geometry_h
    eTransfer_Geometry_bw
    'x
    eTransfer_Geometry_x
    'CrSupport
    'Support correction factor beta_v
    eTransfer_Geometry_support

    eTransfer_end
    eInfo_ProjectData_Name
    eInfo_ProjectData_Id
    eInfo_ProjectData_Line1
End Enum
