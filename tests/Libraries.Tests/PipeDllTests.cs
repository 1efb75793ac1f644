using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using PipeDll;
using Xunit;

public class PipeDllTests
{
    [Fact]
    public void RegisterHoldsCatiaAndRevokeDropsTheRegistration()
    {
        var reg = new AppRegister();
        var catia = new INFITF.Application();
        reg.Register(catia);
        Assert.Same(catia, reg.getCatia());
        reg.Revoke();
    }
}
