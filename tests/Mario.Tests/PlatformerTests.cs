/*
 * Drives the game through GameTest's helpers, one xUnit test per feature. A test either uses the
 * loaded level one or builds a small level from map rows with Play, then runs frames with or
 * without simulated key handling and checks positions, tile types, counters and pixels read back
 * from the window. The assembly disables parallel runs, so tests share Program.win one at a time.
 * Frame counts are the budgets each behaviour must finish in, so changing speeds, timers or
 * gravity shifts them.
 */
using Mario.NPCS;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
using SFML.Window;
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Xunit;

namespace Mario.Tests
{
    /// <summary>One test for each of the platformer's jobs.</summary>
    public class PlatformerTests : GameTest
    {
        static bool Same(Color a, Color b) => a.R == b.R && a.G == b.G && a.B == b.B;

        [Fact]
        public void StartOpensTheWindowAndDrawsLevelOne()
        {
            Assert.Equal(800u, Program.win.Size.X);
            Assert.Equal(600u, Program.win.Size.Y);
            Assert.All(typeof(Content).GetFields(), field => Assert.NotNull(field.GetValue(null)));
            Assert.Equal(4, Game.reader.Length);
            Assert.Equal(36, level.sizeX);
            Assert.Equal(TileType.LUCK, Tile(10, 15).tileType);
            Assert.Equal(new Vector2f(50, 200), player.Position);
            Frames(5);
            Assert.Equal(5, level.heathRect.Length);
            // Pixels are in window coordinates. Hearts are expected every 18 pixels, so x = 4 * 18
            // + 7 = 79 falls inside the fifth heart and 5 * 18 + 7 = 97 where a sixth would be.
            Assert.True(Same(new Color(139, 69, 19), PixelAfterFrame(400, 580)), "ground");
            Assert.True(Same(new Color(255, 105, 180), PixelAfterFrame(4 * 18 + 7, 7)), "fifth heart");
            Assert.True(Same(Program.backgroundColor, PixelAfterFrame(5 * 18 + 7, 7)), "no sixth heart");
            Assert.Equal("0", level.countExp.DisplayedString);
            Assert.Equal(600 - 30, level.countExp.Position.Y);

            // Invokes Program's private close handler by reflection, as a Closed event would.
            typeof(Program).GetMethod("Win_Closed", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { Program.win, EventArgs.Empty });
            Assert.False(Program.win.IsOpen);
        }

        [Fact]
        public void PlayerFallsWalksJumpsAndTheCameraFollowsInsideTheLevel()
        {
            // Padded to 12 rows, these become rows 8 to 11: a two-tile wall at column 30 standing
            // on the floor of row 10, in a level 40 tiles wide. Y 224 is the resting height on
            // that floor.
            Play(new string(' ', 30) + "2" + new string(' ', 9),
                 new string(' ', 30) + "2" + new string(' ', 9),
                 new string('1', 40),
                 new string('1', 40));
            Frames(20);
            Assert.Equal(new Vector2f(50, 224), player.Position);
            Frames(20, Right);
            // 20 frames carry the player from 50 to 150, 5 pixels a frame, while the camera stays
            // at 400, half the 800-pixel window, which is its left limit.
            Assert.Equal(150, player.Position.X);
            Assert.Equal(400, level.camera.X);
            Frames(80, Right);
            Assert.Equal(550, player.Position.X);
            Assert.InRange(level.camera.X, 401, 549);
            Frames(200, Right);
            // With 28-pixel tiles, X stops at 826, 14 short of the wall's left side at 30 * 28 =
            // 840. The camera rests at its right limit, 1120 - 400 = 720.
            Assert.Equal(30 * 28 - 14, player.Position.X);
            Assert.Equal(40 * 28 - 400, level.camera.X);
            Frames(1, Jump);
            Frames(10);
            // Ten frames after the jump the player is more than 56 pixels (two tiles) above 224,
            // and 40 more frames bring him back down.
            Assert.True(player.Position.Y < 224 - 56);
            Frames(40);
            Assert.Equal(224, player.Position.Y);
            Frames(2, Left);
            // Two frames at 5 pixels move him 10 to the left, from 826 to 816.
            Assert.Equal(30 * 28 - 24, player.Position.X);
        }

        [Fact]
        public void CoinAddsItsPriceToExpWithParticlesAndTheCounterCountsUp()
        {
            Play("   -      ", "1111111111", "1111111111");
            Frames(10);
            Money coin = level.npc.OfType<Money>().Single();
            Assert.Equal(0, player.exp);
            Frames(5, Right);
            Assert.Equal(coin.price, player.exp);
            Assert.Null(level.npc[coin.id]);
            Assert.Contains(level.particle, particle => particle is Particles.Particle_Money);
            Frames(10);
            Assert.Equal(5, player.countExp);
            Assert.Equal("5", level.countExp.DisplayedString);
        }

        [Fact]
        public void EnemiesSpawnInViewAndAStompKillsOneForItsPrice()
        {
            // Eight rows padded to 12 start at row 4. A ledge at row 5 carries three map
            // characters, and row 9 holds one just below the start and another at column 70.
            Play(new string(' ', 8) + "9   f   =" + new string(' ', 63),
                 new string(' ', 8) + new string('1', 16) + new string(' ', 56),
                 "", "", "",
                 " +" + new string(' ', 68) + "9" + new string(' ', 9),
                 new string('1', 80),
                 new string('1', 80));
            Frames(1);
            Assert.Equal(new[] { typeof(Player), typeof(Hamster), typeof(Gumba), typeof(Fire), typeof(Venus) },
                level.npc.Select(npc => npc.GetType()));
            Hamster hamster = level.npc.OfType<Hamster>().Single();
            Frames(1);
            // Column 70 lies at 1960 pixels, past the 800-pixel window, so that spawner is
            // expected to stay a tile.
            Assert.Equal(TileType.SPAWNER_GUMBA, Tile(70, 9).tileType);
            Assert.True(hamster.isDead);
            Assert.Equal(hamster.price, player.exp);
            Assert.True(player.velocity.Y < 0, "the player bounces");
        }

        [Fact]
        public void LuckyBlockHitFromBelowTurnsUsedAndPushesOutAPrize()
        {
            // The block is at column 1, the player's column at X 50, and sits three rows above his
            // head once he stands on row 10's floor.
            Play(" 8        ", "", "", "", "1111111111", "1111111111");
            Frames(20);
            var block = (Tile_Luck)Tile(1, 6);
            Assert.Same(Content.Tile_Luck, block.rect.Texture);
            Frames(1, Jump);
            Assert.Same(Content.Tile_UnLuck, block.rect.Texture);
            // The prize type is not fixed, so any of the three kinds is accepted; it becomes
            // active only after it has been pushed out.
            Assert.Contains(block.createdNPC.type, new[] { NPCType.GUMBA, NPCType.MONEY, NPCType.HEATH });
            Assert.False(block.createdNPC.isActive);
            Frames(30);
            Assert.True(block.createdNPC.isActive);
        }

        [Fact]
        public void HeartGivesBackOneHeartNeverAboveFive()
        {
            Play("   bb     ", "1111111111", "1111111111");
            player.heath = 4;
            Frames(10, Right);
            Assert.Equal(5, player.heath);
            Assert.DoesNotContain(level.npc, npc => npc is Heath);
        }

        [Theory]
        [InlineData('z', 200)]
        [InlineData('x', 300)]
        [InlineData('c', 400)]
        [InlineData('v', 500)]
        public void DoorOpensIntoFoliageOnceExpReachesItsThreshold(char door, int exp)
        {
            Play("     " + door + "    ", "1111111111", "1111111111");
            // One below the threshold the door stays, and exactly at it the door opens, so the
            // threshold is inclusive.
            player.exp = exp - 1;
            Frames(2);
            Assert.Equal(TileList.GetTileType(door), Tile(5, 9).tileType);
            player.exp = exp;
            Frames(1);
            Assert.Equal(TileType.FOLIAGE, Tile(5, 9).tileType);
        }

        [Fact]
        public void FoliageBreaksWithParticlesWhenThePlayerComesNear()
        {
            Play("   a      ", "1111111111", "1111111111");
            Frames(10);
            Assert.Equal(TileType.FOLIAGE, Tile(3, 9).tileType);
            Frames(3, Right);
            Assert.Equal(TileType.AIR, Tile(3, 9).tileType);
            Assert.Contains(level.particle, particle => particle is Particles.Particle_Follower);
        }

        [Fact]
        public void CactusHurtsOnTouchAndPicksItsCellFromItsNeighbours()
        {
            Play("   nn     ", "1111111111", "1111111111");
            Frames(10);
            Assert.Equal(5, player.heath);
            Frames(4, Right);
            Assert.Equal(4, player.heath);
            // Of the two cactus tiles, the left one gets the left-end cell at 0 and the right one
            // the right-end cell at 32, both in the 16-pixel row at 16.
            Assert.Equal(new IntRect(0, 16, 16, 16), Tile(3, 9).rect.TextureRect);
            Assert.Equal(new IntRect(32, 16, 16, 16), Tile(4, 9).rect.TextureRect);
        }

        [Fact]
        public void SlimeIsAnAnimatedSolidAndJumpSlimeThrowsNPCsAndThePlayer()
        {
            // Row 10 has slime under the start at columns 0 to 2, and at column 5, under the
            // spawner, the jump slime.
            Play("     9    ", "...11,1111", "1111111111");
            Frames(1);
            Assert.Equal(-20, level.npc.OfType<Gumba>().Single().velocity.Y);
            Frames(19);
            Assert.Equal(224, player.Position.Y);
            // The query is lazy: its 40 frames run only when Assert.Equal enumerates it, and the
            // cell must alternate between Left 0 and 16.
            var cells = Enumerable.Range(0, 40).Select(frame => { Frames(1); return Tile(1, 10).rect.TextureRect.Left; });
            Assert.Equal(new[] { 0, 16 }, cells.Distinct().OrderBy(left => left));
            // 14 frames at 5 pixels take the player toward the jump slime at column 5, and 10 more
            // frames let its throw lift him over 150 pixels.
            Frames(14, Right);
            Frames(10);
            Assert.True(player.Position.Y < 224 - 150);
        }

        [Fact]
        public void PlatformSlidesLeftAndRightBetweenObstacles()
        {
            // Seven rows padded to 12 put three platform tiles at columns 3 to 5 of row 5, between
            // blocks at columns 0 and 9.
            Play("2  ppp   2", "", "", "", "", "1111111111", "1111111111");
            int first = 3, lowest = 3, highest = 3;
            // Starting left, the run reaches 1..3, turns against column 0, crosses to 6..8 and
            // turns against column 9. At one step per 30 frames this fits in 400 frames, and the
            // run must keep three tiles throughout.
            for (int frame = 0; frame < 400; frame++)
            {
                Frames(1);
                first = Enumerable.Range(0, 10).First(x => Tile(x, 5).tileType == TileType.PLATFORM);
                Assert.Equal(3, Enumerable.Range(0, 10).Count(x => Tile(x, 5).tileType == TileType.PLATFORM));
                lowest = Math.Min(lowest, first);
                highest = Math.Max(highest, first);
            }
            Assert.Equal(1, lowest);
            Assert.Equal(6, highest);
        }

        [Fact]
        public void FinishTakesThePlayerToItsMiddleFadesOutAndLoadsTheNextLevel()
        {
            // After one frame, level.element replaces the finish character at column 10, leaving
            // AIR in its cell.
            Play("          q" + new string(' ', 29), new string('1', 40), new string('1', 40));
            Level first = level;
            Frames(1);
            Assert.NotNull(level.element);
            Assert.Equal(TileType.AIR, Tile(10, 9).tileType);
            Frames(30, Right);
            Assert.False(player.isActive);
            Assert.True(game.isBackground);
            Player walker = player;
            for (int frame = 0; frame < 200 && level == first; frame++)
                Frames(1);
            Assert.True(walker.Position.X + walker.sizeRect.X > first.element.Position.X + first.element.rect.Size.X / 2, "walked to the middle");
            Assert.Equal(255, game.backgroundTransparent);
            Assert.Equal(1, game.idLevel);
            Assert.Equal(60, level.sizeX);
            Frames(64);
            Assert.Equal(0, game.backgroundTransparent);
            Assert.True(player.isActive);
        }

        [Fact]
        public void FallingBelowTheLevelRestartsIt()
        {
            // Two floor rows padded to 12 start at column 4, leaving a gap under the player's
            // start at column 1.
            Play("    111111", "    111111");
            Level pit = level;
            Frames(40);
            Assert.NotSame(pit, level);
            // A restart reloads level one from the game's files rather than the map given to Play,
            // so the new level is 36 wide.
            Assert.Equal(0, game.idLevel);
            Assert.Equal(36, level.sizeX);
        }

        [Fact]
        public void RestartGoesBackToLevelOne()
        {
            game.SetLevel(2);
            Frames(5);
            Assert.Equal(50, level.sizeX);
            game.isBackground = true;
            game.SetLevel(0);
            Assert.False(game.isBackground);
            Assert.Equal(0, game.idLevel);
            Assert.Equal(36, level.sizeX);
            Assert.Equal(0, player.exp);
        }

        [Fact]
        public void ResizingTheWindowResizesTheView()
        {
            sfRenderWindow_setSize(WindowHandle, new Vector2u(1000, 700));
            // The native size changes first. Frames run until Program.win reports it, and one more
            // frame lets DispatchEvents pass the resize to Program's handler.
            for (int frame = 0; frame < 50 && Program.win.Size.X != 1000; frame++)
                Frames(1);
            Frames(1);
            Vector2f view = sfView_getSize(sfRenderWindow_getView(WindowHandle));
            Assert.Equal(new Vector2f(1000, 700), view);
            Assert.Equal(1000 / 28, Program.WinTileX);
        }

        [DllImport("libcsfml-graphics.so.2.5")] static extern void sfRenderWindow_setSize(IntPtr window, Vector2u size);
        [DllImport("libcsfml-graphics.so.2.5")] static extern IntPtr sfRenderWindow_getView(IntPtr window);
        [DllImport("libcsfml-graphics.so.2.5")] static extern Vector2f sfView_getSize(IntPtr view);

        [Fact]
        public void TileShapesPickTheirCellFromTheirNeighbours()
        {
            // Ten rows padded to 12 start at row 2: a 3 by 2 block at columns 4 to 6, platforms at
            // 9 to 11, a T shape in rows 5 and 6, and four floor kinds at columns 0 to 3 of row
            // 10.
            Play("    444  ppp", "    444     ", "", "  mmm       ", "   m        ", "", "", "", "123711111111", "111111111111");
            Frames(1);
            Assert.Equal(new IntRect(0, 0, 16, 16), Tile(4, 2).rect.TextureRect);
            Assert.Equal(new IntRect(16, 0, 16, 16), Tile(5, 2).rect.TextureRect);
            Assert.Equal(new IntRect(32, 0, 16, 16), Tile(6, 2).rect.TextureRect);
            Assert.Equal(new IntRect(0, 32, 16, 16), Tile(4, 3).rect.TextureRect);
            Assert.Equal(new IntRect(16, 32, 16, 16), Tile(5, 3).rect.TextureRect);
            Assert.Equal(new IntRect(32, 32, 16, 16), Tile(6, 3).rect.TextureRect);
            // Platform cells are 14 pixels and the others 16. The platforms have not moved yet,
            // because their timers start at 30.
            Assert.Equal(new IntRect(0, 0, 14, 14), Tile(9, 2).rect.TextureRect);
            Assert.Equal(new IntRect(0, 14, 14, 14), Tile(10, 2).rect.TextureRect);
            Assert.Equal(new IntRect(14, 0, 14, 14), Tile(11, 2).rect.TextureRect);
            Assert.Equal(new IntRect(0, 0, 16, 16), Tile(2, 5).rect.TextureRect);
            Assert.Equal(new IntRect(16, 0, 16, 16), Tile(3, 5).rect.TextureRect);
            Assert.Equal(new IntRect(32, 0, 16, 16), Tile(4, 5).rect.TextureRect);
            Assert.Equal(new IntRect(0, 16, 16, 16), Tile(3, 6).rect.TextureRect);
            Assert.Equal(new[] { Content.Tile_Ground, Content.Tile_Brick, Content.Tile_Space, Content.Tile_Metal },
                Enumerable.Range(0, 4).Select(x => Tile(x, 10).rect.Texture));
        }
    }
}
