using System;
using System.IO;
using System.Reflection;
using System.Collections;
using System.Globalization;
using System.ComponentModel;
using System.Runtime.Remoting;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Security;
using System.Security.Permissions;
using System.Net;

namespace App.Records {
  // helper class
  sealed class DesignLicenseContext : LicenseContext {
    /// <summary>
    /// Null means no search has run yet; once set, later calls only look up keys.
    /// </summary>
    internal Hashtable LicenseCache;

    /// <summary>
    /// Returns null when the cache holds no entry for the type's assembly-qualified name.
    /// </summary>
    public override string GetSavedLicenseKey(Type type, Assembly resourceAssembly) {
      if(LicenseCache == null) {
        Uri licenseUri = null;
        if(resourceAssembly == null) {
          // try to use the LicenseFile setup information
          //
          string licenseFile = AppDomain.CurrentDomain.SetupInformation.LicenseFile;

          // Reading ApplicationBase can demand file access, so it is asserted only around that
          // read.
          FileIOPermission permission = new FileIOPermission(PermissionState.Unrestricted);
          permission.Assert();
          string appBase;
          try {
            appBase = AppDomain.CurrentDomain.SetupInformation.ApplicationBase;
          }
          finally {
            CodeAccessPermission.RevertAssert();
          }
          // Relative license file names resolve against the application base.
          if((licenseFile != null) && (appBase != null)) {
            licenseUri = new Uri(new Uri(appBase), licenseFile);
          }
        }
        // Embedded resources are searched only when no external license file was configured.
        if(licenseUri == null && resourceAssembly == null) {
          // next, try entry (managed .exe) assembly
          //
          resourceAssembly = Assembly.GetEntryAssembly();
          if (resourceAssembly == null) {
            // finally, search all assemblies for the first one with a .licenses resource
            //
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies()) {
              // Dynamic assemblies have no code base to read, so they are skipped.
              if (assembly is System.Reflection.Emit.AssemblyBuilder)
                continue;

              string codeBase = string.Empty;
              try {
                codeBase = assembly.EscapedCodeBase;
              }
              catch (SecurityException) { continue; }
              // Only the file name, such as "app.exe", is kept to build "app.exe.licenses".
              string fileName = new Uri(codeBase, true).LocalPath;
              fileName = new FileInfo(fileName).Name;
              Stream stream = assembly.GetManifestResourceStream(fileName + ".licenses");

              // if no exact match then try a case-insensitive search of the manifest
              if(stream == null) {
                stream = this.FindManifestResource(assembly, fileName + ".licenses");
              }

              // if no embedded license was found, continue loop
              if (stream != null) {
                // found an embedded .licenses resource
                this.LoadLicenseCache(stream, fileName.ToUpper(CultureInfo.InvariantCulture), this);
                // The first assembly with an embedded license wins, even if its key did not match.
                break;
              }
            }
          }
          else {
            string fileName = new Uri(resourceAssembly.EscapedCodeBase, true).LocalPath;
            fileName = new FileInfo(fileName).Name;
            string resourceName = fileName + ".licenses";

            // first look for embedded .licenses file using a given name
            Stream stream = resourceAssembly.GetManifestResourceStream(resourceName);

            // otherwise, scan manifest for a case-insensitive match
            if(stream == null) {
              string foundName = null;
              CompareInfo compare = CultureInfo.InvariantCulture.CompareInfo;
              foreach (string name in resourceAssembly.GetManifestResourceNames()) {
                if (compare.Compare(name, resourceName, CompareOptions.IgnoreCase) == 0) {
                  // match the name
                  foundName = name;
                  break;
                }
              }

              // if a .licenses was found in the manifest
              if(foundName != null) {
                stream = resourceAssembly.GetManifestResourceStream(foundName);
              }
            }
            if(stream != null) {
              this.LoadLicenseCache(stream, fileName.ToUpper(CultureInfo.InvariantCulture), this);
            }
          }
        }
        // An external file is read only if no embedded cache was loaded.
        if(licenseUri != null && LicenseCache == null) {
          // found a .license, load it into the cache
          Stream stream = OpenLicenseUri(licenseUri);
          if(stream != null) {
            string[] segments = licenseUri.Segments;
            string lastSegment = segments[segments.Length - 1];
            // Drops the extension, so "app.exe.licenses" gives the key "app.exe"; a segment
            // without a dot throws here.
            string key = lastSegment.Substring(0, lastSegment.LastIndexOf("."));
            this.LoadLicenseCache(stream, key.ToUpper(CultureInfo.InvariantCulture), this);
          }
        }
        // An empty table marks the search as done so it is never repeated.
        if (LicenseCache == null) {
          // nothing found, create an empty cache to avoid searching again
          LicenseCache = new Hashtable();
        }
      }

      return (string) LicenseCache[type.AssemblyQualifiedName];
    }

    // search embedded manifest using file name
    // note that this is a case-insensitive name
    private Stream FindManifestResource(Assembly assembly, string resourceName) {
      // locate a license file in the manifest
      CompareInfo compare = CultureInfo.InvariantCulture.CompareInfo;
      foreach (string name in assembly.GetManifestResourceNames()) {
        if (compare.Compare(name, resourceName, CompareOptions.IgnoreCase) == 0) {
          // match the name
          resourceName = name;
          break;
        }
      }
      // extract it from the manifest
      return assembly.GetManifestResourceStream(resourceName);
    }

    // expects a stream for a .licenses file
    internal void LoadLicenseCache(Stream stream, string key, DesignLicenseContext context) {
      // expects file to contain one Hashtable
      IFormatter formatter = new BinaryFormatter();
      // The binder limits which types the file may instantiate.
      formatter.Binder = new LicenseCacheBinder();
      // PermitOnly narrows this frame to serialization, and the assert below lets the formatter
      // run inside that limit.
      new SecurityPermission(SecurityPermissionFlag.SerializationFormatter).PermitOnly();
      new SecurityPermission(SecurityPermissionFlag.SerializationFormatter).Assert();
      object graph;
      try {
        graph = formatter.Deserialize(stream);
      }
      finally {
        // Reverted in reverse order of setup, even when deserializing throws.
        CodeAccessPermission.RevertAssert();
        CodeAccessPermission.RevertPermitOnly();
      }
      // The file must hold an array of a key string and a Hashtable; a wrong key leaves the cache
      // null.
      if(graph is object[]) {
        object[] entries = (object[])graph;
        // check if key matches requested component
        if(entries[0] is string && (string)entries[0] == key) {
          // very promising, use this Hashtable as the cache
          context.LicenseCache = (Hashtable)entries[1];
        }
      }
    }

    // retrieves a .license file from the given location
    private static Stream OpenLicenseUri(Uri licenseUri) {
      Stream stream = null;
      PermissionSet permissions = new PermissionSet(PermissionState.Unrestricted);
      permissions.Assert();
      try {
        WebClient client = new WebClient();
        // Any read failure returns null instead of throwing.
        stream = client.OpenRead(licenseUri.ToString());
      }
      catch (Exception) {
      }
      finally {
        PermissionSet.RevertAssert();
      }
      return stream;
    }
  }

  // restricts license file contents to the collection types they are made of
  sealed class LicenseCacheBinder : SerializationBinder {
    public override Type BindToType(string assemblyName, string typeName) {
      // Only types from the assembly holding Hashtable are resolved; the given assembly name is
      // ignored.
      Type type = typeof(Hashtable).Assembly.GetType(typeName);
      if(type == null || !(type == typeof(Hashtable)
          || typeof(IComparer).IsAssignableFrom(type)
          || typeof(IEqualityComparer).IsAssignableFrom(type)
#pragma warning disable 618
          || typeof(IHashCodeProvider).IsAssignableFrom(type))) {
#pragma warning restore 618
        // Any other type aborts deserialization.
        throw new SerializationException("Unexpected type in license file: " + typeName);
      }
      return type;
    }
  }
}
