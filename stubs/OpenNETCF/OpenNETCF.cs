// Stand-in for OpenNETCF.dll, the handheld helper library. The program uses none of its types
// (its "Imports OpenNETCF" lines bind nothing); the assembly exists so that the start check
// (modMain.DllDosyalariVarMi) finds OpenNETCF.dll beside the program. The network types used
// (OpenNETCF.Net.Adapter, AdapterCollection) are in OpenNETCF.Net.dll.
[assembly: System.Reflection.AssemblyDescription("Stand-in for OpenNETCF.dll (no types used)")]
