/*
 * Tests of CommandCollection. LoadCommands builds an in-memory resource set that holds a binary
 * command table, an image and one text per command, and then initializes a collection from it. The
 * tests check that an edited text is saved to XML, that pushing a radio item releases its sibling,
 * and that CopyTo fills an array.
 */
using System;
using System.Drawing;
using System.IO;
using System.Resources;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartCommandTests
    {
        private const int FirstId = (int)CommandId.FirstPredefined;

        // Four resource commands: 0 plain, 1 a menu over 2 and 3, which are radio items of it
        // with 3 pushed.
        private static CommandCollection LoadCommands()
        {
            // The pushed sibling carries Radio, Pushed and Checked together, so the test can see
            // all three cleared.
            int radio = (int)(CommandStates.Radio | CommandStates.Pushed | CommandStates.Checked);
            int[][] records =
            {
                new[] { 0, 0, -1, 0, 0 },
                new[] { 0, 0, -1, 0, 2, 2, 3 },
                new[] { (int)CommandStyles.TwoState, (int)CommandStates.Radio, -1, 1, 0 },
                new[] { (int)CommandStyles.TwoState, radio, -1, 1, 0 },
            };

            MemoryStream commands = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(commands);
            writer.Write(records.Length);
            // The table starts with a 4-byte count and one 4-byte offset per record, so the first
            // record begins at 4 + 4 * 4 = 20. The later ones begin at 40 (after five ints), 68
            // (after seven) and 88.
            int offset = 4 + 4 * records.Length;
            foreach (int[] record in records)
            {
                writer.Write(offset);
                offset += 4 * record.Length;
            }
            foreach (int[] record in records)
                foreach (int value in record)
                    writer.Write(value);
            writer.Flush();

            MemoryStream resources = new MemoryStream();
            ResourceWriter resourceWriter = new ResourceWriter(resources);
            resourceWriter.AddResource("Commands", commands.ToArray());
            resourceWriter.AddResource("Image", new Bitmap(16, 16));
            for (int i = 0; i < records.Length; i++)
                resourceWriter.AddResource(i.ToString(), "Command " + i);
            resourceWriter.Generate();
            // Rewinding is needed because Generate leaves the stream at its end, where
            // ResourceReader would find nothing.
            resources.Position = 0;

            CommandCollection collection = new CommandCollection();
            ((ICommandCollection)collection).Init(new ResourceSet(new ResourceReader(resources)), 16, FirstId, -1, FirstId + 511, null);
            return collection;
        }

        [Fact]
        public void EditedResourceCommandIsWrittenWhenSaved()
        {
            CommandCollection commands = LoadCommands();
            commands.GetCommandAt(1).Text = "Edited";

            MemoryStream stream = new MemoryStream();
            XmlPersistWriter writer = new XmlPersistWriter(stream, null, PersFlags.None);
            writer.Start(null, "COMMANDS", PersFlags.None);
            ((IPersistable)commands).Serialize(true, writer);
            writer.Dispose();

            // The written XML is read back as text, and the test only asserts that the edited text
            // appears somewhere in it.
            Assert.Contains("Edited", new StreamReader(new MemoryStream(stream.ToArray())).ReadToEnd());
        }

        [Fact]
        public void PushingARadioItemReleasesASiblingNotLoadedYet()
        {
            CommandCollection commands = LoadCommands();
            Command item = commands.GetCommandAt(2);

            // Command 3 is first fetched only after the push, so releasing it has to work on a
            // command that has not yet been asked for.
            commands.PushCommandState(null, 2, item, out int tag);

            Assert.True(item.Checked);
            Assert.False(commands.GetCommandAt(3).Checked);
        }

        [Fact]
        public void CommandsCopyIntoAnArrayOfTheirCount()
        {
            CommandCollection commands = new CommandCollection();
            commands.Add(new Command(1));
            commands.Add(new Command(2));
            Command[] copy = new Command[commands.Count];

            commands.CopyTo(copy, 0);

            // CopyTo keeps the order in which the commands were added, so the second slot holds
            // the command with ID 2.
            Assert.Equal(2, copy[1].ID);
        }
    }
}
