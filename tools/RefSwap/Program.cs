using System.IO;
using Mono.Cecil;

// RefSwap <System.Data.dll> <output>: moves the System.Data.OleDb types aside (renamed, not
// deleted, since other types refer to them).
var assembly = AssemblyDefinition.ReadAssembly(args[0]);
foreach (var type in assembly.MainModule.Types)
    if (type.Namespace == "System.Data.OleDb")
        type.Namespace = "System.Data.OleDbJet";
Directory.CreateDirectory(Path.GetDirectoryName(args[1]));
assembly.Write(args[1]);
