// Stand-in for the WW CAD library's file readers and writers (WW.Cad.IO) and for the two
// interaction types 008_QuavaVio only declares (WW.Actions, WW.Cad.Actions). Not rebuilt: the
// stand-in does not read or write DWG, DXF or .pat files; each call says so by throwing
// NotSupportedException. CommandInvoker and SelectInteractor hold nothing.
using System;
using System.Collections.Generic;
using WW.Cad.Model;
using WW.Cad.Model.Entities;

namespace WW.Cad.IO
{
    public static class DwgReader
    {
        public static DxfModel Read(string filename) => throw new NotSupportedException("The CAD library stand-in does not read DWG files (" + filename + ").");
    }

    public static class DxfReader
    {
        public static DxfModel Read(string filename) => throw new NotSupportedException("The CAD library stand-in does not read DXF files (" + filename + ").");
    }

    public static class DwgWriter
    {
        public static void Write(string filename, DxfModel model) => throw new NotSupportedException("The CAD library stand-in does not write DWG files (" + filename + ").");
    }

    public static class DxfWriter
    {
        public static void Write(string filename, DxfModel model) => throw new NotSupportedException("The CAD library stand-in does not write DXF files (" + filename + ").");
    }

    public static class PatternReader
    {
        public static List<DxfPattern> ReadPatterns(string filename) => throw new NotSupportedException("The CAD library stand-in does not read hatch pattern files (" + filename + ").");
    }
}

namespace WW.Actions
{
    public class CommandInvoker { }
}

namespace WW.Cad.Actions
{
    public class SelectInteractor { }
}
