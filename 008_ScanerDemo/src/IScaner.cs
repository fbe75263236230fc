/*
 * Declares the scanner operations an implementation must supply: setup and teardown, source
 * selection, scanning with or without UI.
 */
using System;

namespace ScanerDemo
{
    public interface IScaner
    {
        void Init();
        void Uninit();

        void SelectDataSourceUI();
        void SelectDataSourceByID();

        void ScanUI();
        void Scan();

        void ShowScanForm(int userdata, IntPtr data, int DataSize);
    }
}
