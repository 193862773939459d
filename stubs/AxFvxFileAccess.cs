// Stand-in for the vendor's file access control: loads and saves images as BMP files.
namespace AxFVXCOMFILEACCESSLib
{
    using System;
    using System.IO;
    using FVXCOMIMAGELib;
    using Stubs;

    public class AxFvxFileAccess : AxHost
    {
        public const int ErrRead = 1;
        public const int ErrFormat = 2;
        public const int ErrWrite = 3;

        private readonly ErrorReport error = new ErrorReport();

        public AxFvxFileAccess()
            : base(null)
        {
        }

        public string FilePath { get; set; }

        public void LoadBitmap(object pIFvxImage)
        {
            this.Run(() => Bmp.Read(this.FilePath, (FvxImage)pIFvxImage), ErrRead);
        }

        public void SaveBitmap(object pIFvxImage)
        {
            this.Run(() => Bmp.Write(this.FilePath, (FvxImage)pIFvxImage), ErrWrite);
        }

        public void GetErrReport(out int errRep)
        {
            errRep = this.error.Code;
        }

        private void Run(Action access, int ioErrCode)
        {
            this.error.Clear();
            try
            {
                access();
            }
            catch (InvalidDataException ex)
            {
                throw this.error.Fail(ErrFormat, ex.Message);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException)
            {
                throw this.error.Fail(ioErrCode, ex.Message);
            }
        }
    }
}
