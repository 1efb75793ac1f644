using System;
using DalriNo.Text;

// Usage: DalriNoTextExample <pattern> <text> [replacement]
// Matches the text against a wildcard pattern (? one character, * any run) and, with a
// replacement, carries what each wildcard matched into the replacement's own ? and *.
class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 2)
        {
            Console.Error.WriteLine("usage: DalriNoTextExample <pattern> <text> [replacement]");
            return 2;
        }
        var whole = new WildCard(args[0], true);
        Console.WriteLine("whole word: " + whole.IsMatch(args[1]));
        Console.WriteLine("anywhere:   " + new WildCard(args[0], false).IsMatch(args[1]));
        if (args.Length > 2)
            Console.WriteLine("replaced:   " + whole.Replace(args[1], args[2]));
        return 0;
    }
}
