''' <summary>
''' Declares Edges, a pair of node numbers that FindLevelingTriangle appends to LinesAdds. It also
''' declares sdiAttribute, whose codes 1 to 26 select what the triangulator reports, such as the
''' three per-triangle edge-constraint flags.
''' </summary>
Public Structure Edges
    Dim node1 As Integer
    Dim node2 As Integer
End Structure

<Flags>
Public Enum sdiAttribute
    SDI_X = 1
    SDI_Y = 2
    SDI_Z = 3
    SDI_NODE_1 = 4
    SDI_NODE_2 = 5
    SDI_NODE_3 = 6
    SDI_NEIGHBOUR_1 = 7
    SDI_NEIGHBOUR_2 = 8
    SDI_NEIGHBOUR_3 = 9
    SDI_NODE_TRIANGLE = 10
    SDI_IS_EDGE_1_CONSTRAINT = 11
    SDI_IS_EDGE_2_CONSTRAINT = 12
    SDI_IS_EDGE_3_CONSTRAINT = 13

    SDI_X_MIN = 14 '// base level attributes.
    SDI_X_MAX = 15
    SDI_Y_MIN = 16
    SDI_Y_MAX = 17
    SDI_MIN_PRECISION = 18
    SDI_NODE_TYPE = 19
    SDI_CONSTRAINTS_PER_NODE = 20
    SDI_TRIANGLE_TYPE = 21
    SDI_NUMBER_OF_NODES = 22
    SDI_NUMBER_OF_TRIANGLES = 23
    SDI_FIRST_RETURN_INDEX = 24
    SDI_SECOND_RETURN_INDEX = 25
    SDI_DUPLICATES_PER_NODE = 26
End Enum
