using System;
using System.IO;

namespace LordeLor.DataAccess.Tests
{
    /// <summary>
    /// A fresh folder holding copies of the data files that the build made beside the tests.
    /// </summary>
    public static class DataFolder
    {
        public static string Make()
        {
            string dir = Path.Combine(Path.GetTempPath(), "lordelor-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string name in new[] { "data.hlt", "wxr.db" })
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(dir, name));
            return dir;
        }
    }
}
