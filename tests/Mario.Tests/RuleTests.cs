/*
 * Runs whole levels frame by frame and checks the platformer's rules: walls stopping the player,
 * damage and invulnerability, enemy contact, enemy turning, level changes, and animation stepping.
 * Each test builds a level from rows of tile characters with Play, advances it with Frames, and
 * reads positions as 28 units per tile.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;
using System;
using System.Linq;
using Xunit;

namespace Mario.Tests
{
    /// <summary>The rules that the platformer's jobs rest on.</summary>
    public class RuleTests : GameTest
    {
        [Fact]
        public void SolidTilesStopThePlayerFromEverySide()
        {
            Play("2222222", "2     2", "2     2", "2     2", "2     2", "2222222", "2222222");
            Frames(20);
            Assert.Equal(224, player.Position.Y);
            Frames(10, Left);
            // The left wall fills column 0, so the player's centre stops one tile plus half his
            // width in: 28 + 14 = 42.
            Assert.Equal(28 + 14, player.Position.X);
            Frames(30, Right);
            // The right wall starts at 6 * 28 = 168, so the centre stops at 168 - 14 = 154.
            Assert.Equal(6 * 28 - 14, player.Position.X);
            float highest = 224;
            Frames(1, Jump);
            for (int frame = 0; frame < 40; frame++)
            {
                Frames(1);
                highest = Math.Min(highest, player.Position.Y);
            }
            // The jump peaks at 168, 56 units above the floor at 224, and he lands back at 224 to
            // three decimal places.
            Assert.Equal(6 * 28, highest);
            Assert.Equal(224, player.Position.Y, 3);
        }

        [Fact]
        public void DamageLeavesThePlayerRedAndUntouchableForAWhileAndTheLastHeartRestartsTheLevel()
        {
            Play("   n      ", "1111111111", "1111111111");
            Frames(10);
            Frames(4, Right);
            Assert.Equal(4, player.heath);
            // A hit sets the invulnerability timer to its full length.
            Assert.Equal(player.timeImortal, player.timerImortal);
            // For the rest of that time further contact costs no health, and the player stays
            // tinted red.
            for (int frame = 1; frame < player.timeImortal; frame++)
            {
                Frames(1);
                Assert.Equal(4, player.heath);
                Assert.Equal(new Color(255, 100, 100), player.rect.FillColor);
            }
            Level touched = level;
            // With one heart left, the next hit restarts the level. The restart is a new Level
            // object of the first level's width, 36, with health back at 5.
            player.heath = 1;
            Frames(3);
            Assert.NotSame(touched, level);
            Assert.Equal(36, level.sizeX);
            Assert.Equal(5, player.heath);
        }

        [Fact]
        public void EnemiesHurtThePlayerWhereTheyTouchHisBodyFromEitherSide()
        {
            foreach (string row in new[] { "9         ", "     92   " })
            {
                Play(row, "1111111111", "1111111111");
                player.Position = new Vector2f(50, 224);
                // This waits up to 200 frames for the first hit.
                for (int frame = 0; frame < 200 && player.heath == 5; frame++)
                    Frames(1);
                Gumba gumba = level.npc.OfType<Gumba>().Single();
                // This is the left edge of the player's body: his position minus his origin.
                float body = player.Position.X - player.rect.Origin.X;
                Assert.Equal(4, player.heath);
                // The overlap at the moment of the hit must be 0 to 4 units on whichever side the
                // Gumba is, so contact hurts only once the bodies meet.
                if (gumba.Position.X < body)
                    Assert.InRange(gumba.Position.X + gumba.sizeRect.X - body, 0, 4);
                else
                    Assert.InRange(body + player.sizeRect.X - gumba.Position.X, 0, 4);
            }
        }

        [Fact]
        public void WalkersTurnAtWallsAndLedges()
        {
            Play("         9          2  9  2", "1111    11111       1111111", "1111    11111       1111111");
            Frames(2);
            // One Gumba is on the platform at columns 8 to 12. The other is between the walls at
            // columns 20 and 26.
            Gumba onLedge = level.npc.OfType<Gumba>().First(), inPit = level.npc.OfType<Gumba>().Last();
            float[] ledge = { 999, 0 }, pit = { 999, 0 };
            for (int frame = 0; frame < 400; frame++)
            {
                Frames(1);
                ledge = new[] { Math.Min(ledge[0], onLedge.Position.X), Math.Max(ledge[1], onLedge.Position.X) };
                pit = new[] { Math.Min(pit[0], inPit.Position.X), Math.Max(pit[1], inPit.Position.X) };
            }
            // The ledge walker never falls off, and the two walkers' ranges end within 2 units of
            // those edges.
            Assert.Equal(9 * 28, onLedge.Position.Y);
            Assert.InRange(ledge[0], 8 * 28 - 2, 8 * 28 + 2);
            Assert.InRange(ledge[1], 12 * 28 - 2, 12 * 28 + 2);
            Assert.InRange(pit[0], 21 * 28 - 2, 21 * 28 + 2);
            Assert.InRange(pit[1], 25 * 28 - 2, 25 * 28 + 2);
        }

        [Fact]
        public void NextLevelWaitsForTheFadeToBlackAndTheLastLevelLeadsBackToTheFirst()
        {
            game.isBackground = true;
            // At 62 frames the fade is not finished, so NextLevel leaves the level at 0. Two
            // frames later it advances and clears the background.
            Frames(62);
            game.NextLevel();
            Assert.Equal(0, game.idLevel);
            Frames(2);
            game.NextLevel();
            Assert.Equal(1, game.idLevel);
            Assert.False(game.isBackground);

            // From level 3, NextLevel wraps back to level 0.
            game.SetLevel(3);
            game.isBackground = true;
            Frames(64);
            game.NextLevel();
            Assert.Equal(0, game.idLevel);
            Assert.Equal(36, level.sizeX);
            Assert.False(game.isBackground);
        }

        [Fact]
        public void AnimationStepsOnceItsTimeIsUpWrapsPastItsLastFrameClampsToTheTextureAndStepsBack()
        {
            // The texture is 49 wide, each frame is 10 wide, the step is 11, and each frame lasts
            // 5 updates.
            var spin = new Animation(Content.NPC_Money, new Vector2i(0, 0), new Vector2i(49, 11), new Vector2i(10, 11), new Vector2i(11, 0), 5);
            var lefts = Enumerable.Range(0, 25).Select(tick => { spin.Update(); spin.NextFrame(); return spin.frame.Left; }).ToArray();
            Assert.Equal(new[] { 11, 11, 11, 11, 11, 22 }, lefts.Take(6));
            // Every fifth tick the left edge moves 11 further. Because 44 would pass 49 - 10 = 39,
            // it wraps to 0.
            Assert.Equal(new[] { 11, 22, 33, 0, 11 }, lefts.Where((left, tick) => tick % 5 == 0));
            // Frame 10 would start at 110, so the left edge is clamped to 39.
            spin.SetFrame(10);
            Assert.Equal(49 - 10, spin.frame.Left);
            for (int tick = 0; tick < 5; tick++)
                spin.Update();
            // Stepping back moves 11 left: 39 - 11 = 28.
            spin.BackFrame();
            Assert.Equal(49 - 10 - 11, spin.frame.Left);
        }
    }
}
