// Stand-in for the token itself, a device: one in-memory token per process. Each object of the
// library keeps its own session on it.
namespace ePasModLib
{
    using System.Runtime.InteropServices;

    internal class Token
    {
        public const int LibVersion = 0x02000001;
        public const int DriverVersion = 0x02000003;

        private bool context;
        private bool open;

        public static void Fail(int code)
        {
            throw new COMException("ePasModLib error " + code, unchecked((int)0x80040000) + code);
        }

        public void CreateContext()
        {
            context = true;
        }

        public void DeleteContext()
        {
            CloseDevice();
            context = false;
        }

        public void CloseDevice()
        {
            open = false;
        }
    }
}
