''' <summary>
''' Table and column names of the network export (Network.SaveNetworkToXMLFilex): NT the
''' network table, ST the sample table. Like every string of c they are declared without values.
''' c has no String fields nt and st: VB names ignore case, so these classes take those names.
''' </summary>
Partial Public Class c

    Public Class NT
        Public Shared Table_Name As String
        Public Shared Network_Layer_Count As String
        Public Shared Node_Input_Count_or_Workspace_Count As String
        Public Shared Node_Hidden_Layer_Count_or_Param_Height As String
        Public Shared Node_Layer_Nodes_or_Param_Width As String
        Public Shared Node_Output_Count_or_Param_Threshold As String
        Public Shared Network_Bias As String
        Public Shared Network_Type As String
        Public Shared NWHDR_or_Label As String
        Public Shared Node_Layer As String
        Public Shared Node_Type As String
        Public Shared Network_Data As String
        Public Shared Node_Network_Input_Value As String
    End Class

    Public Class ST
        Public Shared Table_Name As String
    End Class

End Class
