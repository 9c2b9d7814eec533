using System;
using System.IO;
using System.Linq;
using Ionic.Zip;
using KWSClasses;
using Xunit;

namespace DALNELIO.Tests
{
    /// <summary>CLTSAccessor against the stand-in library server (Uni-Lib 2.0 and 1.0).</summary>
    [Collection("UniLib")]
    public class CLTSAccessorTests
    {
        const string Sam = @"\Sam Student (student)", Tess = @"\Tess Teacher (teacher)";
        /// <summary>
        /// Injected by xUnit from the collection fixture, so every test in this class shares the
        /// same server, temporary root and stored files.
        /// </summary>
        readonly UniLibFixture lib;

        public CLTSAccessorTests(UniLibFixture lib)
        {
            this.lib = lib;
        }

        /// <summary>
        /// The UL20 tests pass false as the first argument, with no bucket, while the UL10 test
        /// passes true, a member name and a bucket name.
        /// </summary>
        static CLTSAccessor.CLTSAccessor UL2(string member) => new CLTSAccessor.CLTSAccessor(false, member, null, null);

        /// <summary>
        /// Packs the id and message that GetErrorMsg returns as out values into one array, so one
        /// assertion can compare both.
        /// </summary>
        static string[] Error(CLTSAccessor.CLTSAccessor accessor)
        {
            string id, msg;
            accessor.GetErrorMsg(out id, out msg);
            return new[] { id, msg };
        }

        [Fact]
        public void UL20_ListsUploadsAndDownloads()
        {
            var ul = UL2(UniLibFixture.Student);
            string[] roots;
            // Listing calls return 0 on success; the failure tests below expect -1 instead.
            Assert.Equal(0, ul.GetDirectories(@"\", out roots));
            Assert.Equal(new[] { "Sam Student (student)", "Tess Teacher (teacher)", "classic_literature", "Shared Collections" }, roots);

            Assert.True(ul.PutFile(lib.TempFile("an essay"), Sam + @"\essays\essay.txt", false));
            // A zip archive starts with the bytes "PK", so checking the first two bytes shows the
            // server holds the upload as an archive, not as plain text.
            Assert.True(File.ReadAllBytes(lib.Stored("42", @"essays/essay.txt")).Take(2).SequenceEqual(new[] { (byte)'P', (byte)'K' }));   // kept zipped
            string[] files;
            Assert.Equal(0, ul.GetFiles(Sam + @"\essays", out files));
            Assert.Equal(new[] { "essay.txt" }, files);

            string copy = Path.Combine(lib.Root, "essay-copy.txt");
            Assert.True(ul.GetFile(Sam + @"\essays\essay.txt", copy, false));
            Assert.Equal("an essay", File.ReadAllText(copy));
        }

        [Fact]
        public void UL20_UploadCancelledWhileSendingReportsTheCancel()
        {
            // Goes below CLTSAccessor to the transfer object itself, so the test can hook its
            // Progress event.
            var transfer = new FileTransfer.FFFileTransfer(lib.Server.BaseUrl);
            // The handler is CancelTransfer itself, so the first progress report while the
            // 50000-character file is being sent cancels the upload.
            transfer.Progress += transfer.CancelTransfer;
            Assert.False(transfer.Upload(UniLibFixture.Student, UniLibFixture.Student, "long.txt", "long.txt", lib.TempFile(new string('x', 50000))));
            Assert.Equal(new[] { "Transfer cancelled at user request." }, transfer.Errors);
            // A cancelled upload must leave nothing stored in member 42's library.
            Assert.False(File.Exists(lib.Stored("42", "long.txt")));
        }

        [Fact]
        public void UL20_GetFileShowsProgressDialogUntilDone()
        {
            var ul = UL2(UniLibFixture.Student);
            // Unlike the other tests, these calls leave out the trailing false argument; the test
            // name ties that path to the progress dialog.
            Assert.True(ul.PutFile(lib.TempFile("dialog"), Sam + @"\dialog.txt"));
            string copy = Path.Combine(lib.Root, "dialog-copy.txt");
            Assert.True(ul.GetFile(Sam + @"\dialog.txt", copy));
            Assert.Equal("dialog", File.ReadAllText(copy));
        }

        [Fact]
        public void UL20_GetFileNotAllowedFailsAndLeavesNoTempFile()
        {
            var ul = UL2(UniLibFixture.Student);
            // Snapshots the temp folder so that the comparison after the failed download shows no
            // temporary file was left behind.
            string[] before = Directory.GetFiles(Path.GetTempPath());
            Assert.False(ul.GetFile(@"\Nobody\x.txt", Path.Combine(lib.Root, "x.txt")));
            Assert.Equal(new[] { "CLTFSGTFLERR", @"Not allowed to download file \Nobody\x.txt" }, Error(ul));
            Assert.Equal(before, Directory.GetFiles(Path.GetTempPath()));
        }

        [Fact]
        public void UL10_ListsUploadsAndDownloads()
        {
            var ul = new CLTSAccessor.CLTSAccessor(true, "district7", null, "bucket1");
            // The bucket does not exist yet, so CreateBucket has to run before any upload in this
            // mode.
            Assert.False(ul.BucketExists());
            Assert.True(ul.CreateBucket());
            Assert.True(ul.PutFile(lib.TempFile("version one"), @"\docs\one.txt", false));
            string[] files;
            Assert.Equal(0, ul.GetFiles(@"\docs", out files));
            Assert.Equal(new[] { "one.txt" }, files);   // the uploaded zip was renamed into place
            string copy = Path.Combine(lib.Root, "one-copy.txt");
            Assert.True(ul.GetFile(@"\docs\one.txt", copy, false));
            Assert.Equal("version one", File.ReadAllText(copy));

            // The plain call fails with CLTFSDDNEERR while the folder still holds one.txt; the
            // call with true then removes the folder together with the file.
            Assert.False(ul.DeleteDirectory(@"\docs"));
            Assert.Equal("CLTFSDDNEERR", Error(ul)[0]);
            Assert.True(ul.DeleteDirectory(@"\docs", true));
            Assert.False(ul.Exists(@"\docs\one.txt"));
        }

        [Fact]
        public void UL20_PermissionsFollowLibraryOwnership()
        {
            var student = UL2(UniLibFixture.Student);
            Assert.True(student.CreateDirectory(Sam + @"\work"));
            Assert.True(student.CanWriteToPath(Sam + @"\work"));
            Assert.True(student.CanDeletePath(Sam + @"\work"));
            // The student may delete inside their own library but not the library root itself.
            Assert.False(student.CanDeletePath(Sam));                  // a library's root stays
            Assert.True(student.CanCopyFromPath(Tess + @"\handouts"));  // parent's library: read only
            Assert.False(student.CanWriteToPath(Tess + @"\handouts"));
            Assert.False(student.CanMoveFromPath(Tess + @"\handouts"));
            Assert.False(student.CanCopyToPath(@"\Nobody\x"));           // not a visible library

            var teacher = UL2(UniLibFixture.Teacher);
            // The teacher may delete in the student's library because the student is an account
            // the teacher manages.
            Assert.True(teacher.CanDeletePath(Sam + @"\work"));          // managed account
            Assert.True(teacher.CreateDirectory(Tess + @"\handouts"));
            Assert.True(teacher.PutFile(lib.TempFile("read me"), Tess + @"\handouts\h.txt", false));

            // Each refused operation reports its own id (delete, put, move), and the message names
            // the full path that was refused.
            Assert.False(student.DeleteFile(Tess + @"\handouts\h.txt"));
            Assert.Equal(new[] { "CLTFSDLFLERR", @"Not allowed to delete file " + Tess + @"\handouts\h.txt" }, Error(student));
            Assert.False(student.PutFile(lib.TempFile("x"), Tess + @"\handouts\mine.txt", false));
            Assert.Equal("CLTFSPTFLERR", Error(student)[0]);
            Assert.False(student.Move(Tess + @"\handouts\h.txt", Sam + @"\h.txt", false));
            Assert.Equal(new[] { "CLTFSMOVEERR", "Not allowed to move from " + Tess + @"\handouts\h.txt" }, Error(student));
            // Copying out of the teacher's read-only library into the student's own is allowed,
            // and the copy is stored under member 42.
            Assert.True(student.Copy(Tess + @"\handouts\h.txt", Sam + @"\h.txt"));
            Assert.True(File.Exists(lib.Stored("42", "h.txt")));
        }

        [Fact]
        public void ServiceFaultsAndOutagesBecomeErrorMessages()
        {
            var ul = UL2(UniLibFixture.Student);
            string[] files;
            Assert.Equal(-1, ul.GetFiles(Sam + @"\missing", out files));
            // The message gives the path relative to the library, here \missing, not the full path
            // with the library name.
            Assert.Equal(new[] { "CLTFSGTFLERR", @"Folder not found: \missing" }, Error(ul));
            Assert.False(ul.GetFile(Sam + @"\missing.txt", Path.Combine(lib.Root, "m.txt"), false));
            Assert.Equal(new[] { "CLTFSGTFLERR", @"File not found: \missing.txt" }, Error(ul));
            Assert.True(ul.Exists(Sam));
            // Both id and message come back as empty strings after the successful Exists call.
            Assert.Equal(new[] { "", "" }, Error(ul));   // a success clears the last error

            // A second server is registered on a free port but never started, so its registered
            // address has nothing listening behind it.
            UniLibServer.Server down = new UniLibServer.Server(Path.Combine(lib.Root, "down"), UniLibFixture.FreePort());
            down.Register();   // registered, never started
            try
            {
                // A fresh accessor, made after the dead server was registered, so its listing
                // fails as an outage rather than as a service fault.
                var offline = UL2(UniLibFixture.Student);
                string[] dirs;
                Assert.Equal(-1, offline.GetDirectories(Sam, out dirs));
                Assert.Equal("CLTFSGTDRERR", Error(offline)[0]);
                Assert.NotEmpty(Error(offline)[1]);
            }
            finally
            {
                down.Dispose();
                // Re-registers the shared fixture server so the later tests in the collection
                // reach a live server again.
                lib.Server.Register();
            }
        }

        [Fact]
        public void GetFileAsksForAFilesOwnPassword()
        {
            // Writes a password-protected zip straight into member 42's stored library, bypassing
            // PutFile, so the file has its own password.
            string stored = lib.Stored("42", "locked.kes");
            Directory.CreateDirectory(Path.GetDirectoryName(stored));
            using (ZipFile zip = new ZipFile())
            {
                zip.Password = "secret";
                zip.AddEntry("locked.kes", "locked text");
                zip.Save(stored);
            }
            var ul = UL2(UniLibFixture.Student);
            string copy = Path.Combine(lib.Root, "locked-copy.kes");
            // The fourth argument is the file password: empty gives NEED_PASSWORD, a wrong one
            // gives INCORRECT_DALNELIO_PASSWORD, and the right one unpacks the text.
            Assert.False(ul.GetFile(Sam + @"\locked.kes", copy, false, ""));
            Assert.Equal("NEED_PASSWORD", Error(ul)[1]);
            Assert.False(ul.GetFile(Sam + @"\locked.kes", copy, false, "wrong"));
            Assert.Equal("INCORRECT_DALNELIO_PASSWORD", Error(ul)[1]);
            Assert.True(ul.GetFile(Sam + @"\locked.kes", copy, false, "secret"));
            Assert.Equal("locked text", File.ReadAllText(copy));
        }

        [Fact]
        public void ManagedDirectoriesAndRefreshedRoot()
        {
            var teacher = UL2(UniLibFixture.Teacher);
            string[] managed;
            // The teacher manages the two student accounts; the student manages none, so its list
            // is empty.
            Assert.Equal(0, teacher.GetManagedDirectories(true, out managed));
            Assert.Equal(new[] { "Sam Student (student)", "Sue Student (student2)" }, managed);
            Assert.Equal(0, UL2(UniLibFixture.Student).GetManagedDirectories(true, out managed));
            Assert.Empty(managed);

            string[] before, cached, refreshed;
            teacher.GetDirectories(@"\", false, out before);
            // Adds an account on the server side after the teacher's root has already been listed
            // once.
            File.AppendAllText(lib.Server.AccountsFile, "44|student3|Syd|Student|41\n");
            try
            {
                teacher.GetDirectories(@"\", false, out cached);
                teacher.GetDirectories(@"\", true, out refreshed);
                // With the refresh flag false the root comes from the earlier listing and misses
                // the new account; with true it is read again and includes it.
                Assert.Equal(before, cached);
                Assert.Contains("Syd Student (student3)", refreshed);
            }
            finally
            {
                // Removes the added account so the accounts file is left as the other tests
                // expect.
                File.WriteAllLines(lib.Server.AccountsFile, File.ReadAllLines(lib.Server.AccountsFile).Where(l => !l.StartsWith("44|")));
            }
        }

        [Fact]
        public void GuidStringToIntegerIDString()
        {
            // The student GUID ends in 42 and maps to "42"; the last GUID has non-zero leading
            // groups and comes back unchanged.
            Assert.Equal("42", UniLibFixture.Student.GuidStringToIntegerIDString());
            Assert.Equal("0", Guid.Empty.ToString().GuidStringToIntegerIDString());
            Assert.Equal("0f8fad5b-d9cb-469f-a165-70867728950e", "0f8fad5b-d9cb-469f-a165-70867728950e".GuidStringToIntegerIDString());
        }
    }
}
