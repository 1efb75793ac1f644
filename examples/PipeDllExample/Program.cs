using System;
using PipeDll;

// Usage: PipeDllExample <folder holding apps.txt>
// Does what a CATIA macro does late-bound: registers the AppRegister, hands it CATIA, lets the
// user pick a program from the AppStarter dialog and revokes the registration.
class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.Error.WriteLine("usage: PipeDllExample <folder holding apps.txt>");
            return 2;
        }
        var register = new AppRegister();
        register.Register(new INFITF.Application());
        register.setStartLocation(100, 100);
        string chosen = register.SelectApp(args[0]);
        Console.WriteLine("chosen: " + (chosen ?? "(none)"));
        Console.WriteLine("catia:  " + register.getCatia());
        register.Revoke();
        return 0;
    }
}
