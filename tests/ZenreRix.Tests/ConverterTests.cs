/*
 * Tests the property-grid support types and the access-control hardware helpers. The support types
 * are the PropertiesDeluxeTypeConverter, which orders, renames and filters properties, and the
 * value converters for yes/no, and/or, enum descriptions and floors. Door is a sample class whose
 * attributes steer the converter, and Provide is the per-property callback the converter invokes.
 * FloorRow supplies the descriptor context that tells a floor-name conversion which row it belongs
 * to. HardwareTests covers Wiegand card encoding, controller model counts, daylight-saving lookups
 * and enum helpers.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Xunit;

namespace ZenreRix.Tests
{
    /// <summary>
    /// The converter is attached to the class, and it also takes effect when the object is wrapped,
    /// as the last assertion of the ordering test shows.
    /// </summary>
    [TypeConverter(typeof(PropertiesDeluxeTypeConverter))]
    public class Door
    {
        [Category("Main"), PropertyOrder(2)] public string Name { get; set; }
        [Category("Main"), PropertyOrder(1), DisplayName("Door Number")] public int Number { get; set; }
        /// <summary>
        /// The provider attribute names a method on the same object, which is called with this
        /// property's attributes when the list is built.
        /// </summary>
        [Category("Main"), PropertyOrder(3), PropertyAttributesProvider("Provide")] public int Secret { get; set; }
        [Category("Main"), PropertyOrder(4), PropertyAttributesProvider("Provide")] public int Strike { get; set; }
        /// <summary>
        /// Browsable(false) keeps this switch out of the list itself, so only four properties
        /// remain.
        /// </summary>
        [Browsable(false)] public bool HideSecret { get; set; }

        /// <summary>
        /// Called once per marked property. It sets visibility from the object's own state, so the
        /// list depends on HideSecret at the time of the call.
        /// </summary>
        public void Provide(PropertyAttributes attbr)
        {
            if (attbr.Name == "Secret") attbr.IsBrowsable = !HideSecret;
            if (attbr.Name == "Strike") attbr.IsReadOnly = true;
        }
    }

    public class PropertiesDeluxeTypeConverterTests
    {
        private static PropertyDescriptorCollection Shown(object o)
        {
            // The Browsable.Yes filter drops HideSecret and anything the provider hides.
            return new PropertiesDeluxeTypeConverter().GetProperties(null, o, new Attribute[] { BrowsableAttribute.Yes });
        }

        [Fact]
        public void PropertiesAreOrderedRenamedLockedAndHiddenByTheProvider()
        {
            var door = new Door();
            var shown = Shown(door);
            // PropertyOrder sets the order, not declaration order, so Number (1) comes before Name
            // (2).
            Assert.Equal(new[] { "Number", "Name", "Secret", "Strike" }, shown.Cast<PropertyDescriptor>().Select(p => p.Name));
            Assert.Equal("Door Number", shown["Number"].DisplayName);
            Assert.True(shown["Strike"].IsReadOnly);
            Assert.False(shown["Name"].IsReadOnly);

            door.HideSecret = true;
            Assert.Null(Shown(door)["Secret"]);
            // ObjectWrapper passes the provider's choices through, so Secret stays hidden when
            // wrapped.
            Assert.Null(Shown(new ObjectWrapper(door))["Secret"]);
        }
    }

    public class ConverterTests
    {
        [Fact]
        public void YesNoAndAndOrConvertBothWays()
        {
            var yesNo = new ALBEDEXBoolAttribute();
            Assert.Equal("Yes", yesNo.ConvertTo(null, null, true, typeof(string)));
            Assert.Equal("No", yesNo.ConvertTo(null, null, false, typeof(string)));
            Assert.Equal(true, yesNo.ConvertFrom(null, null, "Yes"));
            Assert.Equal(false, yesNo.ConvertFrom(null, null, "No"));
            // The and/or converter reads false as "Or".
            Assert.Equal("Or", new ALBEDEXAndOrAttribute().ConvertTo(null, null, false, typeof(string)));
        }

        [Fact]
        public void EnumDescriptionsConvertBothWays()
        {
            var converter = new EnumDescriptionAttribute(typeof(PXL_CONTROLLERS));
            Assert.Equal("PXL 500 2 Door", converter.ConvertTo(null, null, PXL_CONTROLLERS.PXL5002D, typeof(string)));
            Assert.Equal(PXL_CONTROLLERS.PXL5002D, converter.ConvertFrom(null, null, "PXL 500 2 Door"));
            // ConvertFrom also accepts "OB9" as written.
            Assert.Equal(PXL_CONTROLLERS.OB9, converter.ConvertFrom(null, null, "OB9"));

            var flags = new FlagsEnumDescriptionAttribute(typeof(HolidaysMask));
            Assert.Equal("Holiday Type 2", flags.ConvertTo(null, null, HolidaysMask.Type2, typeof(string)));
            // More than one flag set gives a placeholder instead of a joined list.
            Assert.Equal("Multiple...", flags.ConvertTo(null, null, HolidaysMask.Type1 | HolidaysMask.Type2, typeof(string)));
            Assert.Equal(HolidaysMask.Type3, flags.ConvertFrom(null, null, "Holiday Type 3"));
        }

        [Fact]
        public void FloorConvertersShowAndReadFloors()
        {
            var floors = new clFloors();
            // The collection converter shows the number of floors, zero for a new collection.
            Assert.Equal("Floor Names ( 0 )", new FloorNamesCollectionConverter().ConvertTo(null, null, floors, typeof(string)));
            var name = (clFloorsName)new FloorNameConverter().ConvertFrom(null, null, "Roof");
            Assert.Equal("Roof", new FloorNameConverter().ConvertTo(null, null, name, typeof(string)));
            // A value that is not a floor name throws a plain Exception, and Assert.Throws
            // requires that exact type.
            Assert.Throws<Exception>(() => new FloorNameConverter().ConvertTo(null, null, 5, typeof(string)));
            var named = new clFloors("Ground,Lobby,Roof", ',');
            // With a context pointing at the third floor's descriptor, the converted name takes
            // that row's one-based number, 3.
            var renamed = (clFloorsName)new FloorNameConverter().ConvertFrom(new FloorRow(named.GetProperties()[2], named), null, "Top");
            Assert.Equal(3, renamed.FloorNumber);
            // Floor arrays and floor strings are both summarised as "Floors..." instead of being
            // listed.
            Assert.Equal("Floors...", new FloorsArrayConverter().ConvertTo(null, null, new[] { "1", "2" }, typeof(string)));
            Assert.Equal("Floors...", new FloorsStringConverter().ConvertTo(null, null, "1,2", typeof(string)));
        }
    }

    /// <summary>The grid's context for one floor row.</summary>
    public class FloorRow : ITypeDescriptorContext
    {
        /// <summary>
        /// A minimal context where only Instance and PropertyDescriptor carry data: there is no
        /// container and no service, and change notifications are always allowed.
        /// </summary>
        public FloorRow(PropertyDescriptor row, object instance) { PropertyDescriptor = row; Instance = instance; }
        public IContainer Container => null;
        public object Instance { get; }
        public PropertyDescriptor PropertyDescriptor { get; }
        public bool OnComponentChanging() => true;
        public void OnComponentChanged() { }
        public object GetService(Type serviceType) => null;
    }

    public class HardwareTests
    {
        [Fact]
        public void WiegandEncodesAndDecodesWithParity()
        {
            // H10301: bit 25 even parity over bits 24..13, bit 0 odd parity over bits 12..1.
            foreach (ulong[] card in new[] { new ulong[] { 1, 3, 0x2020007 }, new ulong[] { 17, 2, 0x220004 } })
            {
                // Each row holds facility code, card number and expected raw value. Facility 1,
                // card 3 sets bit 17 (0x20000) and bits 1–2 (0x6); one set bit in 24..13 sets bit
                // 25 and two in 12..1 set bit 0, giving 0x2020007. Facility 17 (bits 17 and 21)
                // with card 2 has even counts on both sides, so both parity bits stay 0, giving
                // 0x220004.
                var encoder = new WiegandGenericFormatter(card[1], card[0], GalribexCardFormats.Wiegand26BitH10301);
                ulong raw = encoder.RawValue;
                Assert.Equal(card[2], raw);
                Assert.Equal(WiegandErrorStatuses.NoError, encoder.ErrorStatus);

                // The raw-value constructor decodes, giving back the card number and facility
                // code.
                var decoder = new WiegandGenericFormatter(raw, GalribexCardFormats.Wiegand26BitH10301);
                Assert.Equal(card[1], decoder.CardNumber);
                Assert.Equal(card[0], decoder.FacilityCode);
            }

            // 37 bits with FC, counted from the MSB: even over 0..18 (its bit first), odd over 18..36 (its bit last).
            ulong raw37 = new WiegandGenericFormatter(123456, 4321, GalribexCardFormats.HID37BitWithFC).RawValue;
            // Position p counts from the most significant of the 37 bits, hence the shift by 36 −
            // p.
            Func<int, int, int> ones = (first, last) => Enumerable.Range(first, last - first + 1).Count(p => ((raw37 >> (36 - p)) & 1) == 1);
            Assert.Equal(0, ones(0, 18) % 2);
            Assert.Equal(1, ones(18, 36) % 2);
            Assert.Equal(123456UL, new WiegandGenericFormatter(raw37, GalribexCardFormats.HID37BitWithFC).CardNumber);

            // The test expects CheckRawValue to report 0x220004, whose two parity bits are both
            // zero, as the no-parity 26-bit format and not as H10301.
            Assert.Equal(GalribexCardFormats.Standard26BitNoParity, new WiegandGenericFormatter(GalribexCardFormats.Wiegand26BitH10301).CheckRawValue(0x220004));

            var tooLong = new WiegandGenericFormatter(1234, 56, GalribexCardFormats.Wiegand26BitH10301) { OddParityBitsStart = 30 };
            // RawValue is read only so that encoding runs before ErrorStatus is checked; a parity
            // start at bit 30 lies beyond the 26-bit frame.
            ulong ignored = tooLong.RawValue;
            Assert.Equal(WiegandErrorStatuses.OddParityTooLong, tooLong.ErrorStatus);
        }

        [Fact]
        public void ControllerCountsFollowTheModel()
        {
            var oneDoor = new PXLController(PXL_CONTROLLERS.OB250);
            var twoDoor = new PXLController(PXL_CONTROLLERS.OB2D);
            Assert.Equal(1, oneDoor.Readers);
            Assert.Equal(2, twoDoor.Readers);
            Assert.True(twoDoor.IsTwoDoorCtlr);
            Assert.False(oneDoor.IsTwoDoorCtlr);
            // The input count differs between the one-door and two-door models.
            Assert.NotEqual(oneDoor.Inputs, twoDoor.Inputs);
        }

        [Fact]
        public void DaylightChangesAreThoseOfTheAskedYear()
        {
            var newYork = TimezoneRules.GetDaylightChanges("America/New_York", 2026);
            // The expected days are the second Sunday in March and the first Sunday in November.
            Assert.Equal(new DateTime(2026, 3, 8), newYork.Start.Date);
            Assert.Equal(new DateTime(2026, 11, 1), newYork.End.Date);
            Assert.Equal(TimeSpan.FromHours(1), newYork.Delta);
            // A later year laid out on the same weekdays gives the same days, which shows the rule
            // is worked out per year and not fixed.
            var newYork2037 = TimezoneRules.GetDaylightChanges("America/New_York", 2037);
            Assert.Equal(new DateTime(2037, 3, 8), newYork2037.Start.Date);
            Assert.Equal(new DateTime(2037, 11, 1), newYork2037.End.Date);
            var sydney = TimezoneRules.GetDaylightChanges("Australia/Sydney", 2026);
            // In the southern hemisphere the start falls later in the year than the end: the first
            // Sunday of October and the first Sunday of April.
            Assert.Equal(new DateTime(2026, 10, 4), sydney.Start.Date);
            Assert.Equal(new DateTime(2026, 4, 5), sydney.End.Date);
            Assert.Equal(TimeSpan.FromHours(1), sydney.Delta);
            // A zone without daylight saving returns null, not a zero-length change.
            Assert.Null(TimezoneRules.GetDaylightChanges("Asia/Tokyo", 2026));
        }

        [Fact]
        public void EnumHelpersListNamesDescriptionsAndParse()
        {
            var details = EnumHelpers.GetDetailsFromEnum(typeof(PXLGlobalUnlockOptions));
            // Each entry carries the member name, its description and its underlying key, here 1.
            Assert.Contains(details, d => d.EnumName == "GUUnlock" && d.EnumDescription == "Unlock All Doors" && (int)d.EnumKey == 1);
            Assert.Equal("Unlock All Doors", EnumHelpers.GetEnumDescription(PXLGlobalUnlockOptions.GUUnlock));
            Assert.Equal(PXLGlobalUnlockOptions.GUUnlock, EnumHelpers.GetEnumFromString(typeof(PXLGlobalUnlockOptions), "GUUnlock"));
        }
    }
}
