using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("DataVisualization.Tests")]
