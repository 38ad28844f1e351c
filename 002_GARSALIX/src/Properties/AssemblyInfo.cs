using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GARSALIX.Tests")]
