/*
 * Player is the keyboard-driven character. Each live frame Update eases the displayed exp counter,
 * turns input into velocity and sprite frames, and resolves contacts with enemies. It also kills
 * the player on falling below the level. Once the player is dead, DeadUpdate reloads the current
 * level through level.game.SetLevel.
 */
using Mario.Particles;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
using SFML.Window;

namespace Mario.NPCS
{
    class Player : NPC
    {
        public float speed;
        public float jump;
        public float exp;
        /// <summary>
        /// Displayed exp value that trails exp by 0.5 per frame. With exp 10 and countExp 0 it
        /// takes 20 frames to catch up.
        /// </summary>
        public float countExp;
        private Animation move;
        private Animation fly;

        public Player(Vector2f position, Level level, float speed, float jump) : base(position, new Vector2f(Tile.SIZE, Tile.SIZE*2), Content.NPC_Mario, new Color(255, 255, 255), 5, 1, 0, false, NPCType.PLAYER, level)
        {
            this.speed = speed;
            this.jump = jump;
            // A centred horizontal origin lets rect.Scale -1 mirror the sprite in place. Collision
            // boxes subtract this origin to get the top-left corner.
            rect.Origin = new Vector2f(sizeRect.X / 2, 0);

            move = new Animation(Content.NPC_Mario, new Vector2i(118, 0), new Vector2i(149, 29), new Vector2i(15, 28), new Vector2i(15, 0), 10);
            fly = new Animation(Content.NPC_Mario, new Vector2i(148, 0), new Vector2i(185, 28), new Vector2i(18, 28), new Vector2i(18, 0), 10);
        }

        public void SetDamageByPlayer()
        {
            for (int i = 0; i < level.npc.Count; i++)
            {
                if (level.npc[i] != null)
                    if (level.npc[i] != this)
                        if (level.npc[i].isEnemy && !level.npc[i].isDead)
                        {
                            FloatRect rectA = new FloatRect(Position - rect.Origin, sizeRect);
                            FloatRect rectB = new FloatRect(level.npc[i].Position - level.npc[i].rect.Origin, level.npc[i].sizeRect);
                            // Falling into an enemy is a stomp: it damages the enemy and bounces
                            // the player by push. Example: falling at 3, the bounce leaves -7, so
                            // the check below also matches. But GetDamage has just set the enemy's
                            // timerImortal to 50, so the player is not hurt.
                            if (rectA.Intersects(rectB) && velocity.Y > 0 )
                            {
                                if(level.npc[i]!=null)
                                SetDamage(level.npc[i]);
                                velocity += new Vector2f(0, push);
                            }
                            // Touching an enemy while rising or standing hurts the player, unless
                            // that enemy is still invulnerable from a recent hit.
                            if (rectA.Intersects(rectB) && velocity.Y <= 0 )
                            {
                                if (level.npc[i] != null)
                                    if (level.npc[i].timerImortal == 0)
                                        GetDamage(level.npc[i].damage);
                            }
                        }
            }
        }

        public void CountingExp()
        {
            if (exp > countExp)
            {
                countExp+=0.5f;
            }
            if(exp<countExp)
            {
                countExp-=0.5f;
            }
        }

        public void MovePlayer()
        {
            
            // Right also accepts joystick 0 button 2, while left reads only the keyboard.
            if (Keyboard.IsKeyPressed(Keyboard.Key.D) || Keyboard.IsKeyPressed(Keyboard.Key.Right) || Joystick.IsButtonPressed(0, 2))
            {
                velocity = new Vector2f(speed, velocity.Y);
                rect.Scale = new Vector2f(1, 1);

                    move.NextFrame();
                    rect.TextureRect = move.frame;
                
            }
            else if(Keyboard.IsKeyPressed(Keyboard.Key.A) || Keyboard.IsKeyPressed(Keyboard.Key.Left))
            {
                velocity = new Vector2f(- speed, velocity.Y);
                rect.Scale = new Vector2f(-1, 1);

                    move.NextFrame();
                    rect.TextureRect = move.frame;
            }
            else
            {
                velocity = new Vector2f(0, velocity.Y);
                // Without input, the walk cycle resets to its first frame so the next step starts
                // from it.
                move.SetFrame(0);
                move.timer = 0;
                rect.TextureRect = move.frame;
            }

            // A jump needs a vertical speed of exactly 0. Intersects sets that on landing, before
            // Update runs in the same frame.
            if (velocity.Y == 0)
                if (Keyboard.IsKeyPressed(Keyboard.Key.Space) || Keyboard.IsKeyPressed(Keyboard.Key.W) || Keyboard.IsKeyPressed(Keyboard.Key.Up))
                {
                    velocity += new Vector2f(0, jump);
                }

            // Airborne frames override the walk frame chosen above: frame 1 while rising, frame 0
            // while falling.
            if (velocity.Y < 0)
            {
                fly.SetFrame(1);
                rect.TextureRect = fly.frame;
            }
            if (velocity.Y > 0)
            {
                fly.SetFrame(0);
                rect.TextureRect = fly.frame;
            }

        }

        public override void Update()
        {
            CountingExp();
            MovePlayer();
            SetDamageByPlayer();
            if(Position.Y>level.sizeY*Tile.SIZE)
            {
                Death();
            }
        }

        public override void DeadUpdate()
        {
            if (isDead)
            {
                level.game.SetLevel(level.game.idLevel);
            }
        }

        /// <summary>
        /// Runs before Physics for a live player and advances the walk animation, separately from
        /// the NextFrame calls in MovePlayer.
        /// </summary>
        public override void FixedUpdate()
        {
            move.Update();
        }
    }
}
