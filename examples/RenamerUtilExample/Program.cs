/*
 * Runs one name through Renamer.Util's StringTools and prints the result of cutting from each end
 * and of filling at each end, one line per operation.
 */
using System;
using Renamer.Util;

// Usage: RenamerUtilExample <name> <cut length> <fill value> <fill to length>
class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 4)
        {
            Console.Error.WriteLine("usage: RenamerUtilExample <name> <cut length> <fill value> <fill to length>");
            return 2;
        }
        string name = args[0];
        // int.Parse throws a FormatException on a non-numeric count, so such input ends the
        // program with an exception rather than the usage message.
        int cut = int.Parse(args[1]);
        int length = int.Parse(args[3]);
        Console.WriteLine("cut from end:       " + StringTools.Cutting.CutFromEnd(name, cut));
        Console.WriteLine("cut from beginning: " + StringTools.Cutting.CutFromBeginning(name, cut));
        Console.WriteLine("fill end:           " + StringTools.Filling.FillEnd(name, args[2], length));
        Console.WriteLine("fill front:         " + StringTools.Filling.FillFront(name, args[2], length));
        return 0;
    }
}
