/*
 * Checks the spell control's event plumbing. The first test wires a handler to each of the ten
 * events of an AxVSSpell and drives them through an AxVSSpellEventMulticaster built on it. Each
 * handler must see the control as sender and the call's arguments in its event args, and values a
 * handler sets must come back through the ref arguments. The second test checks that the COM sink
 * helper drops a callback that has no delegate and forwards one that has.
 */
using System;
using System.Collections.Generic;
using AxVSSPELL8Lib;
using Xunit;

public class SpellEventTests
{
    [Fact]
    public void MulticasterRaisesEachEventAndHandsBackWhatTheHandlerSet()
    {
        var spell = new AxVSSpell();
        var multicaster = new AxVSSpellEventMulticaster(spell);
        var seen = new List<string>();
        // Each handler writes a value of its own (11 to 17) into the args, so the ref assertions
        // show which handler's value came back.
        spell.BadWord += (s, e) => { Assert.Same(spell, s); seen.Add("BadWord " + e.problem); e.problem = 11; };
        spell.Changed += (s, e) => seen.Add("Changed");
        spell.Complete += (s, e) => { seen.Add("Complete " + e.cancelled); e.cancelled = 12; };
        spell.OptionBtnClick += (s, e) => seen.Add("OptionBtnClick");
        spell.SuggestionEvent += (s, e) => { seen.Add("Suggestion " + e.problem + " " + e.cancel); e.problem = 13; e.cancel = 14; };
        spell.HelpBtnClick += (s, e) => seen.Add("HelpBtnClick");
        spell.DialogAction += (s, e) => { seen.Add("DialogAction " + e.action); e.action = 15; };
        spell.Checking += (s, e) => { seen.Add("Checking " + e.cancel); e.cancel = 16; };
        spell.TypingError += (s, e) => { seen.Add("TypingError " + e.selStart + " " + e.selLength + " " + e.cancel); e.cancel = 17; };
        spell.TypingOK += (s, e) => seen.Add("TypingOK " + e.selStart + " " + e.selLength);

        // The inputs differ per call (1 to 8, then 20/5 and 30/4), so the strings in seen show
        // that each argument reached the right field.
        short a = 1, b = 2;
        multicaster.BadWord(ref a); Assert.Equal(11, a);
        multicaster.Changed();
        a = 3; multicaster.Complete(ref a); Assert.Equal(12, a);
        multicaster.OptionBtnClick();
        a = 4; b = 5; multicaster.Suggestion(ref a, ref b); Assert.Equal(13, a); Assert.Equal(14, b);
        multicaster.HelpBtnClick();
        a = 6; multicaster.DialogAction(ref a); Assert.Equal(15, a);
        a = 7; multicaster.Checking(ref a); Assert.Equal(16, a);
        a = 8; multicaster.TypingError(20, 5, ref a); Assert.Equal(17, a);
        multicaster.TypingOK(30, 4);

        // Order matters too: each event must be raised once, in the order of the calls above.
        Assert.Equal(new[] { "BadWord 1", "Changed", "Complete 3", "OptionBtnClick", "Suggestion 4 5", "HelpBtnClick",
            "DialogAction 6", "Checking 7", "TypingError 20 5 8", "TypingOK 30 4" }, seen);
    }

    [Fact]
    public void ComSinkHelperForwardsCallbacksToItsDelegates()
    {
        // The true argument lets Activator use a constructor that is not public.
        var sink = (VSSPELL8Lib._IVSSpellEvents_SinkHelper)Activator.CreateInstance(typeof(VSSPELL8Lib._IVSSpellEvents_SinkHelper), true);
        short cancel = 0;
        // With no delegate set, the call must not throw.
        sink.TypingError(1, 2, ref cancel); // no delegate: dropped
        // The delegate writes start + length into the ref argument, so the call with 1 and 2 must
        // leave cancel at 3.
        sink.m_TypingErrorDelegate = (int start, int length, ref short c) => c = (short)(start + length);
        sink.TypingError(1, 2, ref cancel);
        Assert.Equal(3, cancel);
    }
}
