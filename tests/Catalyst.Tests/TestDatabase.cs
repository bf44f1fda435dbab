using System;
using System.Diagnostics;
using System.IO;
using ElnoZa.BusinessObjects;

namespace Catalyst.Tests;

/// <summary>
/// A fresh database for a test: built from ElnoZa/src/App_Data/ElnoZa.sql with the sqlite3
/// CLI in a new temporary folder, which becomes |DataDirectory| of app.config's "ElnoZa"
/// connection string, so every ElnoZaDataContext created afterwards uses it too.
/// </summary>
static class TestDatabase {
  public static ElnoZaDataContext Create() {
    string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
    Directory.CreateDirectory(folder);
    string script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../ElnoZa/src/App_Data/ElnoZa.sql");
    using (var sqlite = Process.Start(new ProcessStartInfo("sqlite3", $"\"{folder}/ElnoZa.db\" \".read '{script}'\"") { UseShellExecute = false }))
      sqlite.WaitForExit();
    AppDomain.CurrentDomain.SetData("DataDirectory", folder);
    return new ElnoZaDataContext();
  }
}
