using System.Runtime.CompilerServices;

// The tests read the token scanner and pattern parser, which are internal.
[assembly: InternalsVisibleTo("SQLPlanner.Tests")]
