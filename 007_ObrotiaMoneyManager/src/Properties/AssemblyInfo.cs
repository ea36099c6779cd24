using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("MoneyManagerApp.Tests")]
