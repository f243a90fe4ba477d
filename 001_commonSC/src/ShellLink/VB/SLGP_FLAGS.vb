Imports System.Runtime.InteropServices.Marshal

Namespace ShellLink.VB


    <Flags()>
    Public Enum SLGP_FLAGS
        ''' <summary>Retrieves the standard short (8.3 format) 
        ''' file name</summary>
        SLGP_SHORTPATH = 1
        ''' <summary>Retrieves the Universal Naming Convention (UNC) 
        ''' path name of the file</summary>
        SLGP_UNCPRIORITY = 2
        ''' <summary>Retrieves the raw path name. A raw path is 
        ''' something that might not exist and may include environment 
        ''' variables that need to be expanded</summary>
        SLGP_RAWPATH = 4
    End Enum

End Namespace
