/*
 * Checks DalriNo.Text's WildCard matching and replacement, and Renamer.Util's StringTools cutting
 * and filling, through worked inputs. These include the out-of-range counts and positions and the
 * bad arguments that each method accepts or rejects.
 */
using System;
using DalriNo.Text;
using Renamer.Util;
using Xunit;

public class WildCardTests
{
    [Fact]
    public void MatchesWithQuestionMarkAndStarWholeWordOrNot()
    {
        var whole = new WildCard("Part_??_*", true);
        Assert.True(whole.IsMatch("Part_12_left"));
        // Each ? needs exactly one character: ?? takes 1_, and the literal _ then meets l, so the
        // match fails.
        Assert.False(whole.IsMatch("Part_1_left"));
        Assert.False(whole.IsMatch("My Part_12_left"));
        Assert.True(new WildCard("Part_??_*", false).IsMatch("My Part_12_left"));
        // Other regex characters in the pattern stay literal.
        Assert.False(new WildCard("a.b", true).IsMatch("axb"));
        Assert.True(new WildCard("a.b", true).IsMatch("a.b"));
    }

    [Fact]
    public void ReplaceCarriesTheCapturedTextIntoTheReplacement()
    {
        var card = new WildCard("Part_??_*", true);
        // Each ? of the replacement takes the next ? capture in turn (1, then 2), and * takes
        // left.
        Assert.Equal("P-1-2-left", card.Replace("Part_12_left", "P-?-?-*"));
        Assert.Equal("fixed", card.Replace("Part_12_left", "fixed"));
        Assert.Equal("no match", card.Replace("no match", "P-?"));
    }
}

public class StringToolsTests
{
    [Fact]
    public void CuttingFromEitherEndAndItsLimits()
    {
        Assert.Equal("Brack", StringTools.Cutting.CutFromEnd("Bracket", 2));
        Assert.Equal("acket", StringTools.Cutting.CutFromBeginning("Bracket", 2));
        Assert.Equal("Bracket", StringTools.Cutting.CutFromEnd("Bracket", -1));
        Assert.Equal("Bracket", StringTools.Cutting.CutFromBeginning("Bracket", -1));
        Assert.Equal("", StringTools.Cutting.CutFromEnd("Bracket", 7));
        Assert.Equal("", StringTools.Cutting.CutFromBeginning("Bracket", 9));
        // Right to left keeps index 6 (t) and removes the 4 characters before it, acke; left to
        // right starts at index 1 and removes rac.
        Assert.Equal("Brt", StringTools.Cutting.Cut("Bracket", 6, 4, StringTools.Direction.RIGHT_TO_LEFT));
        Assert.Equal("Bket", StringTools.Cutting.Cut("Bracket", 1, 3, StringTools.Direction.LEFT_TO_RIGHT));
        Assert.Throws<ArgumentException>(() => StringTools.Cutting.Cut("Bracket", 0, 1, (StringTools.Direction)7));
    }

    [Fact]
    public void FillingCyclesTheValueAndClampsThePosition()
    {
        Assert.Equal("ab000", StringTools.Filling.FillEnd("ab", "0", 5));
        // The value repeats until the length is reached, so xy gives xyx for the three missing
        // characters.
        Assert.Equal("xyxab", StringTools.Filling.FillFront("ab", "xy", 5));
        Assert.Equal("a--b", StringTools.Filling.FillAt("ab", "-", 1, 4));
        // A position outside the string is clamped, to the start here and to the end below.
        Assert.Equal("--ab", StringTools.Filling.FillAt("ab", "-", -3, 4));
        Assert.Equal("ab--", StringTools.Filling.FillAt("ab", "-", 9, 4));
        Assert.Equal("abcdef", StringTools.Filling.FillEnd("abcdef", "0", 3));
        Assert.Throws<ArgumentException>(() => StringTools.Filling.FillEnd("ab", "", 5));
        Assert.Throws<ArgumentException>(() => StringTools.Filling.FillFront("ab", null, 5));
    }
}
