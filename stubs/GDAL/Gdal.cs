// Stands in for GDAL's C# bindings (OSGeo.GDAL: Gdal, Dataset, Band), only the members the
// code calls plus Gdal.Open to get a Dataset. Each call hands on to libgdal's C API.
using System;
using System.Runtime.InteropServices;

namespace OSGeo.GDAL
{
    public enum Access { GA_ReadOnly = 0, GA_Update = 1 }

    public enum CPLErr { CE_None = 0, CE_Debug = 1, CE_Warning = 2, CE_Failure = 3, CE_Fatal = 4 }

    internal static class Native
    {
        private const string Lib = "libgdal.so.32";

        [DllImport(Lib)] internal static extern void GDALAllRegister();
        [DllImport(Lib)] internal static extern IntPtr GDALOpen([MarshalAs(UnmanagedType.LPStr)] string path, int access);
        [DllImport(Lib)] internal static extern void GDALClose(IntPtr dataset);
        [DllImport(Lib)] internal static extern IntPtr GDALGetRasterBand(IntPtr dataset, int band);
        [DllImport(Lib)] internal static extern int GDALGetGeoTransform(IntPtr dataset, [Out] double[] transform);
        [DllImport(Lib)] internal static extern int GDALGetRasterXSize(IntPtr dataset);
        [DllImport(Lib)] internal static extern int GDALGetRasterYSize(IntPtr dataset);
        [DllImport(Lib)] internal static extern int GDALGetRasterBandXSize(IntPtr band);
        [DllImport(Lib)] internal static extern int GDALGetRasterBandYSize(IntPtr band);
        [DllImport(Lib)] internal static extern double GDALGetRasterNoDataValue(IntPtr band, out int success);
        [DllImport(Lib)] internal static extern int GDALRasterIO(IntPtr band, int rwFlag, int xOff, int yOff, int xSize, int ySize,
            [In, Out] double[] buffer, int bufXSize, int bufYSize, int dataType, int pixelSpace, int lineSpace);
        [DllImport(Lib)] internal static extern IntPtr CPLGetLastErrorMsg();
    }

    public static class Gdal
    {
        public static void AllRegister() => Native.GDALAllRegister();

        /// <summary>Opens a raster; throws ApplicationException with GDAL's message when it can't.</summary>
        public static Dataset Open(string utf8_path, Access eAccess)
        {
            IntPtr h = Native.GDALOpen(utf8_path, (int)eAccess);
            if (h == IntPtr.Zero)
                throw new ApplicationException(Marshal.PtrToStringAnsi(Native.CPLGetLastErrorMsg()));
            return new Dataset(h);
        }
    }

    public class Dataset : IDisposable
    {
        private IntPtr handle;

        internal Dataset(IntPtr handle) { this.handle = handle; }

        public int RasterXSize => Native.GDALGetRasterXSize(handle);
        public int RasterYSize => Native.GDALGetRasterYSize(handle);

        /// <summary>Band numbers start at 1.</summary>
        public Band GetRasterBand(int nBand)
        {
            IntPtr b = Native.GDALGetRasterBand(handle, nBand);
            return b == IntPtr.Zero ? null : new Band(b, this);
        }

        /// <summary>Fills argout with the six affine coefficients (GDAL gives 0,1,0,0,0,1 when there are none).</summary>
        public void GetGeoTransform(double[] argout) => Native.GDALGetGeoTransform(handle, argout);

        public void Dispose()
        {
            if (handle != IntPtr.Zero) Native.GDALClose(handle);
            handle = IntPtr.Zero;
        }
    }

    public class Band
    {
        private readonly IntPtr handle;
        private readonly Dataset owner; // keeps the dataset alive while the band is used

        internal Band(IntPtr handle, Dataset owner) { this.handle = handle; this.owner = owner; }

        public int XSize => Native.GDALGetRasterBandXSize(handle);
        public int YSize => Native.GDALGetRasterBandYSize(handle);

        public void GetNoDataValue(out double val, out int hasval) => val = Native.GDALGetRasterNoDataValue(handle, out hasval);

        /// <summary>Reads a window as doubles (GDT_Float64), top row first; 0 spacings mean packed.</summary>
        public CPLErr ReadRaster(int xOff, int yOff, int xSize, int ySize, double[] buffer, int buf_xSize, int buf_ySize, int pixelSpace, int lineSpace)
            => (CPLErr)Native.GDALRasterIO(handle, 0, xOff, yOff, xSize, ySize, buffer, buf_xSize, buf_ySize, 7, pixelSpace, lineSpace);
    }
}
